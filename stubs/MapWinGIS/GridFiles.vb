' Part of the stand-in for the MapWinGIS map control library: reading and writing the grid
' files behind Grid. GeoTIFF goes through LibTiff.NET (georeferenced by the ModelTiepoint and
' ModelPixelScale tags, no-data in the GDAL_NODATA tag); ESRI ASCII grids are plain text; .bgd
' is the stand-in's own binary layout, all little-endian:
'   "BGDS", Int32 version (1), Int32 ncols, Int32 nrows, Double dx, dy, xllcenter, yllcenter,
'   nodata, Int32 data type (GridDataType), String projection (length-prefixed UTF-8),
'   then the cells row by row from the top row, each as Int16 / Int32 / Single / Double / Byte
'   after the data type.
Imports System.IO
Imports System.Globalization
Imports BitMiracle.LibTiff.Classic

''' <summary>
''' Read picks the format from the first four bytes, whatever the extension, and returns every cell
''' widened to Double together with a filled GridHeader and the data type. Write picks the format
''' from the file type and narrows each cell back through SampleSize and PutSample, clamping integer
''' types to their range. The GeoTIFF and GDAL tag declarations are registered when the module's
''' fields first initialise, and they chain to any extender set before them.
''' </summary>
Friend Module GridFiles
    Friend Class GridData
        Friend Header As New GridHeader
        Friend DataType As GridDataType
        Friend Cells As Double()
    End Class

    Private ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Private ReadOnly ParentExtender As Tiff.TiffExtendProc = Tiff.SetTagExtender(AddressOf ExtendTags)

    ' LibTiff.NET reads and writes the GeoTIFF and GDAL tags once they are declared.
    Private Sub ExtendTags(ByVal tif As Tiff)
        Dim info As TiffFieldInfo() = {
            New TiffFieldInfo(TiffTag.GEOTIFF_MODELPIXELSCALETAG, -1, -1, TiffType.DOUBLE, FieldBit.Custom, True, True, "ModelPixelScale"),
            New TiffFieldInfo(TiffTag.GEOTIFF_MODELTIEPOINTTAG, -1, -1, TiffType.DOUBLE, FieldBit.Custom, True, True, "ModelTiepoint"),
            New TiffFieldInfo(TiffTag.GEOTIFF_GEOKEYDIRECTORYTAG, -1, -1, TiffType.SHORT, FieldBit.Custom, True, True, "GeoKeyDirectory"),
            New TiffFieldInfo(TiffTag.GDAL_NODATA, -1, -1, TiffType.ASCII, FieldBit.Custom, True, False, "GDALNoData")}
        tif.MergeFieldInfo(info, info.Length)
        If ParentExtender IsNot Nothing Then ParentExtender(tif)
    End Sub

    Friend Function TypeOfExtension(ByVal fileName As String) As GridFileType
        Select Case Path.GetExtension(fileName).ToLowerInvariant()
            Case ".tif", ".tiff"
                Return GridFileType.GeoTiff
            Case ".asc", ".arc"
                Return GridFileType.Ascii
            Case Else
                Return GridFileType.Binary
        End Select
    End Function

    ' Reads a grid, its format found from the first bytes; Nothing when it is none of the three.
    Friend Function Read(ByVal fileName As String) As GridData
        Dim head(3) As Byte
        Using fs As New FileStream(fileName, FileMode.Open, FileAccess.Read)
            fs.Read(head, 0, 4)
        End Using
        Dim magic As String = Text.Encoding.ASCII.GetString(head)
        If magic = "II*" & Chr(0) OrElse magic = "MM" & Chr(0) & "*" Then Return ReadTiff(fileName)
        If magic = "BGDS" Then Return ReadBgd(fileName)
        If magic.ToLowerInvariant() = "ncol" Then Return ReadAscii(fileName)
        Return Nothing
    End Function

    Friend Sub Write(ByVal fileName As String, ByVal fileType As GridFileType, ByVal header As GridHeader, ByVal dataType As GridDataType, ByVal cells As Double())
        Dim dir As String = Path.GetDirectoryName(Path.GetFullPath(fileName))
        If Not Directory.Exists(dir) Then Directory.CreateDirectory(dir)
        Select Case fileType
            Case GridFileType.GeoTiff
                WriteTiff(fileName, header, dataType, cells)
            Case GridFileType.Ascii
                WriteAscii(fileName, header, dataType, cells)
            Case Else
                WriteBgd(fileName, header, dataType, cells)
        End Select
    End Sub

    ' ---- GeoTIFF ----

    Private Function ReadTiff(ByVal fileName As String) As GridData
        Using tif As Tiff = Tiff.Open(fileName, "r")
            If tif Is Nothing Then Return Nothing
            Dim data As New GridData
            Dim w As Integer = tif.GetField(TiffTag.IMAGEWIDTH)(0).ToInt()
            Dim h As Integer = tif.GetField(TiffTag.IMAGELENGTH)(0).ToInt()
            Dim bits As Integer = tif.GetFieldDefaulted(TiffTag.BITSPERSAMPLE)(0).ToInt()
            Dim format As Integer = tif.GetFieldDefaulted(TiffTag.SAMPLEFORMAT)(0).ToInt()
            Dim spp As Integer = tif.GetFieldDefaulted(TiffTag.SAMPLESPERPIXEL)(0).ToInt()
            If bits <> 8 AndAlso bits <> 16 AndAlso bits <> 32 AndAlso bits <> 64 Then Return Nothing
            Dim planar As Boolean = tif.GetFieldDefaulted(TiffTag.PLANARCONFIG)(0).ToInt() = PlanarConfig.SEPARATE
            Dim pixelBytes As Integer = bits \ 8 * If(planar, 1, spp)
            data.DataType = TiffDataType(bits, format)
            Dim cells(w * h - 1) As Double
            If tif.IsTiled() Then
                Dim tw As Integer = tif.GetField(TiffTag.TILEWIDTH)(0).ToInt()
                Dim th As Integer = tif.GetField(TiffTag.TILELENGTH)(0).ToInt()
                Dim buf(tif.TileSize() - 1) As Byte
                For ty As Integer = 0 To h - 1 Step th
                    For tx As Integer = 0 To w - 1 Step tw
                        tif.ReadTile(buf, 0, tx, ty, 0, 0)
                        For j As Integer = 0 To Math.Min(th, h - ty) - 1
                            For i As Integer = 0 To Math.Min(tw, w - tx) - 1
                                cells((ty + j) * w + tx + i) = Sample(buf, (j * tw + i) * pixelBytes, bits, format)
                            Next
                        Next
                    Next
                Next
            Else
                Dim buf(tif.ScanlineSize() - 1) As Byte
                For r As Integer = 0 To h - 1
                    tif.ReadScanline(buf, r, 0)
                    For c As Integer = 0 To w - 1
                        cells(r * w + c) = Sample(buf, c * pixelBytes, bits, format)
                    Next
                Next
            End If
            data.Cells = cells

            Dim hd As GridHeader = data.Header
            hd.NumberCols = w
            hd.NumberRows = h
            Dim scale As FieldValue() = tif.GetField(TiffTag.GEOTIFF_MODELPIXELSCALETAG)
            Dim tie As FieldValue() = tif.GetField(TiffTag.GEOTIFF_MODELTIEPOINTTAG)
            If scale IsNot Nothing AndAlso tie IsNot Nothing Then
                Dim s As Double() = scale(1).ToDoubleArray()
                Dim t As Double() = tie(1).ToDoubleArray()
                hd.dX = s(0)
                hd.dY = s(1)
                ' The tie point joins raster (i, j) to map (x, y) at the corner of the cell.
                Dim left As Double = t(3) - t(0) * s(0)
                Dim top As Double = t(4) + t(1) * s(1)
                hd.XllCenter = left + s(0) / 2
                hd.YllCenter = top - h * s(1) + s(1) / 2
            Else
                hd.XllCenter = 0.5
                hd.YllCenter = 0.5
            End If
            Dim nodata As FieldValue() = tif.GetField(TiffTag.GDAL_NODATA)
            Dim nd As Double
            If nodata IsNot Nothing AndAlso Double.TryParse(LastText(nodata), NumberStyles.Float, Inv, nd) Then
                hd.NodataValue = If(data.DataType = GridDataType.FloatDataType, CDbl(CSng(nd)), nd)
            End If
            Return data
        End Using
    End Function

    ' The text of an ASCII tag (LibTiff.NET may put a count before it).
    Private Function LastText(ByVal values As FieldValue()) As String
        Return values(values.Length - 1).ToString().Trim(Chr(0), " "c)
    End Function

    Private Function TiffDataType(ByVal bits As Integer, ByVal format As Integer) As GridDataType
        If format = SampleFormat.IEEEFP Then Return If(bits = 64, GridDataType.DoubleDataType, GridDataType.FloatDataType)
        Select Case bits
            Case 8
                Return If(format = SampleFormat.INT, GridDataType.ShortDataType, GridDataType.ByteDataType)
            Case 16
                Return If(format = SampleFormat.INT, GridDataType.ShortDataType, GridDataType.LongDataType)
            Case 32
                Return If(format = SampleFormat.INT, GridDataType.LongDataType, GridDataType.DoubleDataType)
            Case Else
                Return GridDataType.DoubleDataType
        End Select
    End Function

    Private Function Sample(ByVal buf As Byte(), ByVal offset As Integer, ByVal bits As Integer, ByVal format As Integer) As Double
        If format = SampleFormat.IEEEFP Then
            If bits = 64 Then Return BitConverter.ToDouble(buf, offset)
            Return BitConverter.ToSingle(buf, offset)
        End If
        Dim signed As Boolean = format = SampleFormat.INT
        Select Case bits
            Case 8
                Return If(signed, CDbl(CSByte(If(buf(offset) > 127, CInt(buf(offset)) - 256, buf(offset)))), buf(offset))
            Case 16
                Return If(signed, BitConverter.ToInt16(buf, offset), BitConverter.ToUInt16(buf, offset))
            Case 32
                Return If(signed, BitConverter.ToInt32(buf, offset), BitConverter.ToUInt32(buf, offset))
            Case Else
                Return If(signed, BitConverter.ToInt64(buf, offset), BitConverter.ToUInt64(buf, offset))
        End Select
    End Function

    Private Sub WriteTiff(ByVal fileName As String, ByVal hd As GridHeader, ByVal dataType As GridDataType, ByVal cells As Double())
        Dim w As Integer = hd.NumberCols
        Dim h As Integer = hd.NumberRows
        Dim size As Integer = SampleSize(dataType)
        Using tif As Tiff = Tiff.Open(fileName, "w")
            If tif Is Nothing Then Throw New IOException("cannot write " & fileName)
            tif.SetField(TiffTag.IMAGEWIDTH, w)
            tif.SetField(TiffTag.IMAGELENGTH, h)
            tif.SetField(TiffTag.SAMPLESPERPIXEL, 1)
            tif.SetField(TiffTag.BITSPERSAMPLE, size * 8)
            Select Case dataType
                Case GridDataType.FloatDataType, GridDataType.DoubleDataType
                    tif.SetField(TiffTag.SAMPLEFORMAT, SampleFormat.IEEEFP)
                Case GridDataType.ByteDataType
                    tif.SetField(TiffTag.SAMPLEFORMAT, SampleFormat.UINT)
                Case Else
                    tif.SetField(TiffTag.SAMPLEFORMAT, SampleFormat.INT)
            End Select
            tif.SetField(TiffTag.PHOTOMETRIC, Photometric.MINISBLACK)
            tif.SetField(TiffTag.PLANARCONFIG, PlanarConfig.CONTIG)
            tif.SetField(TiffTag.COMPRESSION, Compression.NONE)
            tif.SetField(TiffTag.ROWSPERSTRIP, Math.Max(1, 65536 \ Math.Max(1, w * size)))
            Dim left As Double = hd.XllCenter - hd.dX / 2
            Dim top As Double = hd.YllCenter - hd.dY / 2 + h * hd.dY
            tif.SetField(TiffTag.GEOTIFF_MODELPIXELSCALETAG, 3, New Double() {hd.dX, hd.dY, 0})
            tif.SetField(TiffTag.GEOTIFF_MODELTIEPOINTTAG, 6, New Double() {0, 0, 0, left, top, 0})
            ' Key directory version 1.1.0 with one key: raster type = pixel is area.
            tif.SetField(TiffTag.GEOTIFF_GEOKEYDIRECTORYTAG, 8, New Short() {1, 1, 0, 1, 1025, 0, 1, 1})
            tif.SetField(TiffTag.GDAL_NODATA, NumberText(CDbl(hd.NodataValue), dataType))
            Dim buf(w * size - 1) As Byte
            For r As Integer = 0 To h - 1
                For c As Integer = 0 To w - 1
                    PutSample(buf, c * size, cells(r * w + c), dataType)
                Next
                tif.WriteScanline(buf, r)
            Next
        End Using
    End Sub

    Private Function SampleSize(ByVal dataType As GridDataType) As Integer
        Select Case dataType
            Case GridDataType.ShortDataType : Return 2
            Case GridDataType.LongDataType : Return 4
            Case GridDataType.DoubleDataType : Return 8
            Case GridDataType.ByteDataType : Return 1
            Case Else : Return 4
        End Select
    End Function

    Private Sub PutSample(ByVal buf As Byte(), ByVal offset As Integer, ByVal v As Double, ByVal dataType As GridDataType)
        Dim bytes As Byte()
        Select Case dataType
            Case GridDataType.ShortDataType
                bytes = BitConverter.GetBytes(CShort(Math.Max(Short.MinValue, Math.Min(Short.MaxValue, v))))
            Case GridDataType.LongDataType
                bytes = BitConverter.GetBytes(CInt(Math.Max(Integer.MinValue, Math.Min(Integer.MaxValue, v))))
            Case GridDataType.DoubleDataType
                bytes = BitConverter.GetBytes(v)
            Case GridDataType.ByteDataType
                bytes = New Byte() {CByte(Math.Max(0, Math.Min(255, v)))}
            Case Else
                bytes = BitConverter.GetBytes(CSng(v))
        End Select
        Buffer.BlockCopy(bytes, 0, buf, offset, bytes.Length)
    End Sub

    Private Function NumberText(ByVal v As Double, ByVal dataType As GridDataType) As String
        Select Case dataType
            Case GridDataType.FloatDataType
                Return CSng(v).ToString("R", Inv)
            Case GridDataType.DoubleDataType
                Return v.ToString("R", Inv)
            Case Else
                Return Math.Round(v).ToString("0", Inv)
        End Select
    End Function

    ' ---- ESRI ASCII grid ----

    Private Function ReadAscii(ByVal fileName As String) As GridData
        Dim data As New GridData
        Dim hd As GridHeader = data.Header
        Dim tokens As String() = File.ReadAllText(fileName).Split(New Char() {" "c, ControlChars.Tab, ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
        Dim i As Integer = 0
        Dim corner As Boolean = False
        Dim x, y As Double
        While i + 1 < tokens.Length AndAlso Char.IsLetter(tokens(i)(0))
            Dim v As Double = Double.Parse(tokens(i + 1), NumberStyles.Float, Inv)
            Select Case tokens(i).ToLowerInvariant()
                Case "ncols" : hd.NumberCols = CInt(v)
                Case "nrows" : hd.NumberRows = CInt(v)
                Case "xllcorner" : x = v : corner = True
                Case "yllcorner" : y = v : corner = True
                Case "xllcenter" : x = v
                Case "yllcenter" : y = v
                Case "cellsize" : hd.dX = v : hd.dY = v
                Case "dx" : hd.dX = v
                Case "dy" : hd.dY = v
                Case "nodata_value" : hd.NodataValue = v
            End Select
            i += 2
        End While
        hd.XllCenter = If(corner, x + hd.dX / 2, x)
        hd.YllCenter = If(corner, y + hd.dY / 2, y)
        Dim n As Integer = hd.NumberCols * hd.NumberRows
        Dim cells(n - 1) As Double
        data.DataType = GridDataType.LongDataType
        For k As Integer = 0 To n - 1
            Dim t As String = tokens(i + k)
            If t.IndexOfAny(New Char() {"."c, "e"c, "E"c}) >= 0 Then data.DataType = GridDataType.FloatDataType
            cells(k) = Double.Parse(t, NumberStyles.Float, Inv)
        Next
        data.Cells = cells
        Return data
    End Function

    Private Sub WriteAscii(ByVal fileName As String, ByVal hd As GridHeader, ByVal dataType As GridDataType, ByVal cells As Double())
        Using sw As New StreamWriter(fileName)
            sw.WriteLine("ncols " & hd.NumberCols)
            sw.WriteLine("nrows " & hd.NumberRows)
            sw.WriteLine("xllcorner " & (hd.XllCenter - hd.dX / 2).ToString("R", Inv))
            sw.WriteLine("yllcorner " & (hd.YllCenter - hd.dY / 2).ToString("R", Inv))
            If hd.dX = hd.dY Then
                sw.WriteLine("cellsize " & hd.dX.ToString("R", Inv))
            Else
                sw.WriteLine("dx " & hd.dX.ToString("R", Inv))
                sw.WriteLine("dy " & hd.dY.ToString("R", Inv))
            End If
            sw.WriteLine("NODATA_value " & NumberText(CDbl(hd.NodataValue), dataType))
            Dim line As New Text.StringBuilder
            For r As Integer = 0 To hd.NumberRows - 1
                line.Clear()
                For c As Integer = 0 To hd.NumberCols - 1
                    If c > 0 Then line.Append(" "c)
                    line.Append(NumberText(cells(r * hd.NumberCols + c), dataType))
                Next
                sw.WriteLine(line.ToString())
            Next
        End Using
    End Sub

    ' ---- .bgd ----

    Private Function ReadBgd(ByVal fileName As String) As GridData
        Dim data As New GridData
        Dim hd As GridHeader = data.Header
        Using br As New BinaryReader(File.OpenRead(fileName), Text.Encoding.UTF8)
            br.ReadBytes(4)
            br.ReadInt32()
            hd.NumberCols = br.ReadInt32()
            hd.NumberRows = br.ReadInt32()
            hd.dX = br.ReadDouble()
            hd.dY = br.ReadDouble()
            hd.XllCenter = br.ReadDouble()
            hd.YllCenter = br.ReadDouble()
            hd.NodataValue = br.ReadDouble()
            data.DataType = CType(br.ReadInt32(), GridDataType)
            hd.Projection = br.ReadString()
            Dim n As Integer = hd.NumberCols * hd.NumberRows
            Dim size As Integer = SampleSize(data.DataType)
            Dim raw As Byte() = br.ReadBytes(n * size)
            Dim cells(n - 1) As Double
            For k As Integer = 0 To n - 1
                Select Case data.DataType
                    Case GridDataType.ShortDataType : cells(k) = BitConverter.ToInt16(raw, k * 2)
                    Case GridDataType.LongDataType : cells(k) = BitConverter.ToInt32(raw, k * 4)
                    Case GridDataType.DoubleDataType : cells(k) = BitConverter.ToDouble(raw, k * 8)
                    Case GridDataType.ByteDataType : cells(k) = raw(k)
                    Case Else : cells(k) = BitConverter.ToSingle(raw, k * 4)
                End Select
            Next
            data.Cells = cells
        End Using
        Return data
    End Function

    Private Sub WriteBgd(ByVal fileName As String, ByVal hd As GridHeader, ByVal dataType As GridDataType, ByVal cells As Double())
        Dim size As Integer = SampleSize(dataType)
        Using bw As New BinaryWriter(File.Create(fileName), Text.Encoding.UTF8)
            bw.Write(Text.Encoding.ASCII.GetBytes("BGDS"))
            bw.Write(1)
            bw.Write(hd.NumberCols)
            bw.Write(hd.NumberRows)
            bw.Write(hd.dX)
            bw.Write(hd.dY)
            bw.Write(hd.XllCenter)
            bw.Write(hd.YllCenter)
            bw.Write(CDbl(hd.NodataValue))
            bw.Write(CInt(dataType))
            bw.Write(If(hd.Projection, ""))
            Dim raw(cells.Length * size - 1) As Byte
            For k As Integer = 0 To cells.Length - 1
                PutSample(raw, k * size, cells(k), dataType)
            Next
            bw.Write(raw)
        End Using
    End Sub
End Module
