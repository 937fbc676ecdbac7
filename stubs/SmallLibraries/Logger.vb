' Stand-in for MapWinUtility.Logger, the message and log helper of the host's utility library:
' messages are shown in real message boxes and the user's answer is returned; every message,
' debug line and progress step is also written to the trace listeners.
Imports System.Windows.Forms

Namespace MapWinUtility

    Public Class Logger

        Private Shared pLastProgressPercent As Integer = -1

        ''' <summary>Shows a message with the buttons and icon of aStyle; returns the answer.</summary>
        Public Shared Function Msg(ByVal aMessage As String, Optional ByVal aStyle As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal aTitle As String = "") As MsgBoxResult
            Dim lButtons As MessageBoxButtons = CType(aStyle And 7, MessageBoxButtons)
            Dim lIcon As MessageBoxIcon = CType(aStyle And &H70, MessageBoxIcon)
            ' The default-button bits (0, &H100, &H200) pick the first, second or third button.
            Dim lDefaultPosition As Integer = (aStyle And &H300) \ &H100
            Return CType(Show(aMessage, aTitle, lButtons, lIcon, ButtonResults(lButtons)(Math.Min(lDefaultPosition, ButtonResults(lButtons).Length - 1))), MsgBoxResult)
        End Function

        ''' <summary>Shows a message with an OK button under a title.</summary>
        Public Shared Function Msg(ByVal aMessage As String, ByVal aTitle As String) As MsgBoxResult
            Return Msg(aMessage, MsgBoxStyle.OkOnly, aTitle)
        End Function

        ''' <summary>
        ''' Shows a message box with the given buttons and icon, aDefault being its default
        ''' button; returns the answer.
        ''' </summary>
        Public Shared Function Message(ByVal aMessage As String, ByVal aTitle As String, ByVal aButtons As MessageBoxButtons, ByVal aIcon As MessageBoxIcon, Optional ByVal aDefault As DialogResult = DialogResult.OK) As DialogResult
            Return Show(aMessage, aTitle, aButtons, aIcon, aDefault)
        End Function

        ''' <summary>Writes a debug line (several texts are joined) to the trace listeners only.</summary>
        Public Shared Sub Dbg(ByVal ParamArray aMessages() As String)
            Trace.WriteLine(DateTime.Now.ToString("HH:mm:ss") & " " & String.Join(" ", aMessages))
        End Sub

        ''' <summary>Logs progress as a percentage, once per whole percent.</summary>
        Public Shared Sub Progress(ByVal aMessage As String, ByVal aCurrent As Integer, ByVal aLast As Integer)
            Dim lPercent As Integer = If(aLast > 0, CInt(Math.Floor(100.0 * aCurrent / aLast)), 100)
            If lPercent <> pLastProgressPercent Then
                pLastProgressPercent = lPercent
                Dbg(aMessage, lPercent & "%")
            End If
        End Sub

        Public Shared Sub Progress(ByVal aCurrent As Integer, ByVal aLast As Integer)
            Progress("Progress", aCurrent, aLast)
        End Sub

        ''' <summary>The answers of each button set, in button order.</summary>
        Private Shared Function ButtonResults(ByVal aButtons As MessageBoxButtons) As DialogResult()
            Select Case aButtons
                Case MessageBoxButtons.OKCancel : Return {DialogResult.OK, DialogResult.Cancel}
                Case MessageBoxButtons.AbortRetryIgnore : Return {DialogResult.Abort, DialogResult.Retry, DialogResult.Ignore}
                Case MessageBoxButtons.YesNoCancel : Return {DialogResult.Yes, DialogResult.No, DialogResult.Cancel}
                Case MessageBoxButtons.YesNo : Return {DialogResult.Yes, DialogResult.No}
                Case MessageBoxButtons.RetryCancel : Return {DialogResult.Retry, DialogResult.Cancel}
                Case Else : Return {DialogResult.OK}
            End Select
        End Function

        Private Shared Function Show(ByVal aMessage As String, ByVal aTitle As String, ByVal aButtons As MessageBoxButtons, ByVal aIcon As MessageBoxIcon, ByVal aDefault As DialogResult) As DialogResult
            Dbg("Message:", aTitle, aMessage)
            Dim lPosition As Integer = Array.IndexOf(ButtonResults(aButtons), aDefault)
            Dim lDefaultButton As MessageBoxDefaultButton = CType(Math.Max(lPosition, 0) * &H100, MessageBoxDefaultButton)
            Dim lResult As DialogResult = MessageBox.Show(aMessage, aTitle, aButtons, aIcon, lDefaultButton)
            Dbg("Answer:", lResult.ToString)
            Return lResult
        End Function

    End Class

End Namespace
