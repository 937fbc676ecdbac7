''' <summary>
''' Pairs an integer land-use id with its land-use code string. Both are set by the constructor and
''' can be read or replaced through the g_LUId and g_LUCode properties.
''' </summary>
Public Class clsLUStructure
    Private LUId As Integer
    Private LUCode As String

    'Class constructor
    Public Sub New(ByVal _LUId As Integer, ByVal _LUCode As String)
        LUId = _LUId
        LUCode = _LUCode
    End Sub

    Public Property g_LUId() As Integer
        Get
            Return LUId
        End Get
        Set(ByVal value As Integer)
            LUId = value
        End Set
    End Property

    Public Property g_LUCode() As String
        Get
            Return LUCode
        End Get
        Set(ByVal value As String)
            LUCode = value
        End Set
    End Property


End Class
