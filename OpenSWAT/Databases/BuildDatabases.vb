Imports System.Globalization
Imports System.IO

''' <summary>
''' Builds the parameter databases OpenSWAT ships with from the text beside this file, through the
''' database and map control stand-ins: each &lt;name&gt;.sql runs into a new &lt;name&gt;.mdb (for the
''' stand-in a Jet .mdb is a SQLite file) and Statwgn.csv becomes Weather\Statwgn.dbf.
''' Usage: BuildDatabases.exe &lt;source folder&gt; &lt;output folder&gt;
''' </summary>
Module BuildDatabases

    Sub Main(ByVal args() As String)
        Dim source As String = args(0)
        Dim output As String = args(1)
        Directory.CreateDirectory(output)
        For Each sqlFile As String In Directory.GetFiles(source, "*.sql")
            Dim mdb As String = Path.Combine(output, Path.GetFileNameWithoutExtension(sqlFile) & ".mdb")
            If File.Exists(mdb) Then File.Delete(mdb)
            Dim connection As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & mdb
            Dim catalog As New ADOX.Catalog
            CType(catalog.Create(connection), ADODB.Connection).Close()
            ' The stand-in runs the whole text, statement after statement, as one command.
            Using cn As New OleDbStandIn.OleDbConnection(connection)
                cn.Open()
                Dim cmd As New OleDbStandIn.OleDbCommand(File.ReadAllText(sqlFile), cn)
                cmd.ExecuteNonQuery()
            End Using
        Next
        WriteDbf(Path.Combine(source, "Statwgn.csv"), Path.Combine(output, "Weather", "Statwgn.dbf"))
    End Sub

    ''' <summary>
    ''' A .csv with a header line of field names: the first field (STATION) is text, the others numbers.
    ''' </summary>
    Private Sub WriteDbf(ByVal csvFile As String, ByVal dbfFile As String)
        Dim lines() As String = File.ReadAllLines(csvFile)
        Dim names() As String = lines(0).Split(","c)
        Dim tbl As New MapWinGIS.Table
        tbl.CreateNew(dbfFile)
        For i As Integer = 0 To names.Length - 1
            Dim fld As New MapWinGIS.Field
            fld.Name = names(i)
            If i = 0 Then
                fld.Type = MapWinGIS.FieldType.STRING_FIELD
                fld.Width = 40
            Else
                fld.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                fld.Width = 12
                fld.Precision = 4
            End If
            tbl.EditInsertField(fld, i)
        Next
        For r As Integer = 1 To lines.Length - 1
            If lines(r).Trim.Length = 0 Then Continue For
            Dim values() As String = lines(r).Split(","c)
            Dim row As Integer = tbl.NumRows
            tbl.EditInsertRow(row)
            tbl.EditCellValue(0, row, values(0))
            For i As Integer = 1 To values.Length - 1
                tbl.EditCellValue(i, row, Double.Parse(values(i), CultureInfo.InvariantCulture))
            Next
        Next
        If Not tbl.SaveAs(dbfFile) Then Throw New IOException("Could not write " & dbfFile)
    End Sub

End Module
