''' <summary>
''' The watershed the input tables are written from: its subbasins and their reaches, read from the
''' subbasin and stream shapefiles and the DEM. frmWriteTables opens one per run and hands it to the
''' CreateTables routines that need it.
''' </summary>
Public Class clsSWATWatershed

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Reads the subbasins, the reaches and the DEM. Returns "" when all is well, otherwise a message
    ''' saying what is wrong; the caller then writes no table.
    ''' </summary>
    Public Function Open(ByVal aSubbasinShapefile As String, ByVal aStreamShapefile As String, ByVal aDemPath As String) As String
        ' Reading the watershed comes with issue 14 (input tables 1); until then no table is written.
        Return "The watershed (" & aSubbasinShapefile & ", " & aStreamShapefile & ", " & aDemPath & ") cannot be read yet."
    End Function

End Class
