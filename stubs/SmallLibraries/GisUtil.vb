' Stand-in for atcMwGisUtility.GisUtil, the tool set's helper over the host's map layers:
' finds a layer by its file name and removes it, on the host object the caller hands it.
Imports System.IO

Namespace atcMwGisUtility

    Public Class GisUtil
        Private Shared pMappingObject As MapWindow.Interfaces.IMapWin

        ''' <summary>The host whose layers the helper works on.</summary>
        Public Shared Property MappingObject As MapWindow.Interfaces.IMapWin
            Get
                Return pMappingObject
            End Get
            Set(ByVal value As MapWindow.Interfaces.IMapWin)
                pMappingObject = value
            End Set
        End Property

        Public Shared ReadOnly Property MappingObjectSet As Boolean
            Get
                Return pMappingObject IsNot Nothing
            End Get
        End Property

        ''' <summary>True when a layer of the map shows that file.</summary>
        Public Shared Function IsLayerByFileName(ByVal aFileName As String) As Boolean
            Return LayerIndex(aFileName) >= 0
        End Function

        ''' <summary>Position of the first layer showing that file (paths compared in full, without case); -1 if none.</summary>
        Public Shared Function LayerIndex(ByVal aFileName As String) As Integer
            Dim lFullName As String = FullName(aFileName)
            With pMappingObject.Layers
                For lIndex As Integer = 0 To .NumLayers - 1
                    Dim lLayerFile As String = .Item(lIndex).FileName
                    If Not String.IsNullOrEmpty(lLayerFile) AndAlso String.Equals(FullName(lLayerFile), lFullName, StringComparison.OrdinalIgnoreCase) Then Return lIndex
                Next
            End With
            Return -1
        End Function

        ''' <summary>Full path, "\" and "/" both taken as folder separators.</summary>
        Private Shared Function FullName(ByVal aFileName As String) As String
            Return Path.GetFullPath(aFileName.Replace("\"c, Path.DirectorySeparatorChar))
        End Function

        ''' <summary>Removes the layer at that position from the map.</summary>
        Public Shared Sub RemoveLayer(ByVal aLayerIndex As Integer)
            pMappingObject.Layers.Remove(pMappingObject.Layers(aLayerIndex).Handle)
        End Sub
    End Class

End Namespace
