' Stand-in for the desktop GIS host program's status bar and selection report (MapWindow.Interfaces
' StatusBar, StatusBarItem, SelectInfo, SelectedShape): status panels and the progress bar are a
' real StatusStrip; a selection is the list of picked shape indices.

Imports System.Windows.Forms
Imports MapWindow.Interfaces

Public Class HostStatusBar
    Implements MapWindow.Interfaces.StatusBar

    Private ReadOnly mHost As MainForm

    Friend Sub New(ByVal host As MainForm)
        mHost = host
    End Sub

    Default Public ReadOnly Property Item(ByVal Index As Integer) As StatusBarItem Implements MapWindow.Interfaces.StatusBar.Item
        Get
            Return New HostStatusItem(mHost.StatusPanels(Index))
        End Get
    End Property

    Public ReadOnly Property NumPanels() As Integer Implements MapWindow.Interfaces.StatusBar.NumPanels
        Get
            Return mHost.StatusPanels.Count
        End Get
    End Property

    ' Values outside 0..100 are held at the nearest end.
    Public Property ProgressBarValue() As Integer Implements MapWindow.Interfaces.StatusBar.ProgressBarValue
        Get
            Return mHost.Progress.Value
        End Get
        Set(ByVal value As Integer)
            mHost.Progress.Value = Math.Max(mHost.Progress.Minimum, Math.Min(mHost.Progress.Maximum, value))
        End Set
    End Property

    Public Property ShowProgressBar() As Boolean Implements MapWindow.Interfaces.StatusBar.ShowProgressBar
        Get
            Return mHost.Progress.Available
        End Get
        Set(ByVal value As Boolean)
            mHost.Progress.Available = value
        End Set
    End Property
End Class

Public Class HostStatusItem
    Implements StatusBarItem

    Private ReadOnly mPanel As ToolStripStatusLabel

    Friend Sub New(ByVal panel As ToolStripStatusLabel)
        mPanel = panel
    End Sub

    Public Property Text() As String Implements StatusBarItem.Text
        Get
            Return mPanel.Text
        End Get
        Set(ByVal value As String)
            mPanel.Text = value
        End Set
    End Property
End Class

Public Class HostSelectInfo
    Implements SelectInfo

    Private ReadOnly mIndices() As Integer

    Public Sub New(ByVal indices() As Integer)
        mIndices = indices
    End Sub

    Default Public ReadOnly Property Item(ByVal Index As Integer) As SelectedShape Implements SelectInfo.Item
        Get
            Return New HostSelectedShape(mIndices(Index))
        End Get
    End Property

    Public ReadOnly Property NumSelected() As Integer Implements SelectInfo.NumSelected
        Get
            Return mIndices.Length
        End Get
    End Property
End Class

Public Class HostSelectedShape
    Implements SelectedShape

    Private ReadOnly mIndex As Integer

    Public Sub New(ByVal index As Integer)
        mIndex = index
    End Sub

    Public ReadOnly Property ShapeIndex() As Integer Implements SelectedShape.ShapeIndex
        Get
            Return mIndex
        End Get
    End Property
End Class
