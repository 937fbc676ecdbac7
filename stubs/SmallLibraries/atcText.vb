' Stand-in for atcControls.atcText, the numeric entry box of the hydrology tool set's controls:
' a TextBox whose background shows whether the entry is a whole number inside its limits.
Imports System.Drawing
Imports System.Windows.Forms

Namespace atcControls

    Public Class atcText
        Inherits TextBox

        ''' <summary>Kind of value accepted: ATCoInt, whole numbers.</summary>
        Public Enum ATCoDataType
            ATCoInt
        End Enum

        ''' <summary>Limits equal to this are not checked.</summary>
        Private Const NoLimit As Double = -999

        Private pDataType As ATCoDataType = ATCoDataType.ATCoInt
        Private pHardMin As Double = NoLimit
        Private pHardMax As Double = NoLimit
        Private pSoftMin As Double = NoLimit
        Private pSoftMax As Double = NoLimit
        Private pInsideLimitsBackground As Color = SystemColors.Window
        Private pOutsideHardLimitBackground As Color = Color.Coral
        Private pOutsideSoftLimitBackground As Color = Color.Yellow

        Public Property DataType As ATCoDataType
            Get
                Return pDataType
            End Get
            Set(ByVal value As ATCoDataType)
                pDataType = value
                ShowValidity()
            End Set
        End Property

        ''' <summary>Text put in when the box is left empty.</summary>
        Public Property DefaultValue As String = ""

        ''' <summary>Format of numbers given through ValueDouble and ValueInteger.</summary>
        Public Property NumericFormat As String = "0"

        Public Property HardMin As Double
            Get
                Return pHardMin
            End Get
            Set(ByVal value As Double)
                pHardMin = value
                ShowValidity()
            End Set
        End Property

        Public Property HardMax As Double
            Get
                Return pHardMax
            End Get
            Set(ByVal value As Double)
                pHardMax = value
                ShowValidity()
            End Set
        End Property

        ''' <summary>Lowest usual value (-999: none); beyond it the background warns.</summary>
        Public Property SoftMin As Double
            Get
                Return pSoftMin
            End Get
            Set(ByVal value As Double)
                pSoftMin = value
                ShowValidity()
            End Set
        End Property

        Public Property SoftMax As Double
            Get
                Return pSoftMax
            End Get
            Set(ByVal value As Double)
                pSoftMax = value
                ShowValidity()
            End Set
        End Property

        Public Property InsideLimitsBackground As Color
            Get
                Return pInsideLimitsBackground
            End Get
            Set(ByVal value As Color)
                pInsideLimitsBackground = value
                ShowValidity()
            End Set
        End Property

        Public Property OutsideHardLimitBackground As Color
            Get
                Return pOutsideHardLimitBackground
            End Get
            Set(ByVal value As Color)
                pOutsideHardLimitBackground = value
                ShowValidity()
            End Set
        End Property

        Public Property OutsideSoftLimitBackground As Color
            Get
                Return pOutsideSoftLimitBackground
            End Get
            Set(ByVal value As Color)
                pOutsideSoftLimitBackground = value
                ShowValidity()
            End Set
        End Property

        Public Property Alignment As HorizontalAlignment
            Get
                Return TextAlign
            End Get
            Set(ByVal value As HorizontalAlignment)
                TextAlign = value
            End Set
        End Property

        ''' <summary>Most characters the box takes.</summary>
        Public Property MaxWidth As Integer
            Get
                Return MaxLength
            End Get
            Set(ByVal value As Integer)
                MaxLength = value
            End Set
        End Property

        Public Property SelStart As Integer
            Get
                Return SelectionStart
            End Get
            Set(ByVal value As Integer)
                SelectionStart = value
            End Set
        End Property

        Public Property SelLength As Integer
            Get
                Return SelectionLength
            End Get
            Set(ByVal value As Integer)
                SelectionLength = value
            End Set
        End Property

        ''' <summary>The entry as a number (0 when it is not one); setting writes it in NumericFormat.</summary>
        Public Property ValueDouble As Double
            Get
                Dim lValue As Double = 0
                Double.TryParse(Text, lValue)
                Return lValue
            End Get
            Set(ByVal value As Double)
                Text = value.ToString(NumericFormat)
            End Set
        End Property

        Public Property ValueInteger As Integer
            Get
                Return CInt(Math.Round(ValueDouble))
            End Get
            Set(ByVal value As Integer)
                Text = value.ToString(NumericFormat)
            End Set
        End Property

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            ShowValidity()
            MyBase.OnTextChanged(e)
        End Sub

        Protected Overrides Sub OnLeave(ByVal e As EventArgs)
            If Text.Trim.Length = 0 AndAlso DefaultValue.Length > 0 Then Text = DefaultValue
            MyBase.OnLeave(e)
        End Sub

        ''' <summary>Colours the background by the entry: inside the limits, outside soft or hard ones.</summary>
        Private Sub ShowValidity()
            Dim lValue As Double
            Dim lColor As Color = pInsideLimitsBackground
            If Text.Trim.Length > 0 Then
                If Not Double.TryParse(Text, lValue) OrElse (pDataType = ATCoDataType.ATCoInt AndAlso lValue <> Math.Floor(lValue)) _
                   OrElse (pHardMin <> NoLimit AndAlso lValue < pHardMin) OrElse (pHardMax <> NoLimit AndAlso lValue > pHardMax) Then
                    lColor = pOutsideHardLimitBackground
                ElseIf (pSoftMin <> NoLimit AndAlso lValue < pSoftMin) OrElse (pSoftMax <> NoLimit AndAlso lValue > pSoftMax) Then
                    lColor = pOutsideSoftLimitBackground
                End If
            End If
            BackColor = lColor
        End Sub

    End Class

End Namespace
