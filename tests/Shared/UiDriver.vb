Imports System.Reflection
Imports System.Windows.Forms

' The plug-ins' jobs share global state: their tests run one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Answers the windows a job opens (forms shown with ShowDialog, message boxes) while the test's
''' own thread waits inside them: a WinForms timer on that thread hands each newly visible window
''' once to the test's answer. A window left open for a minute is closed, so that no test hangs.
''' </summary>
Public Class UiDriver
    Implements IDisposable

    Private WithEvents Clock As New Timer With {.Interval = 150}
    Private ReadOnly Answer As Action(Of Form)
    Private ReadOnly FirstSeen As New Dictionary(Of Form, Date)
    ''' <summary>Every window seen, as "type|caption|message text".</summary>
    Public ReadOnly Seen As New List(Of String)

    Public Sub New(ByVal answer As Action(Of Form))
        Me.Answer = answer
        Clock.Start()
    End Sub

    Private Sub Clock_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Clock.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not f.Visible OrElse f.IsDisposed Then Continue For
            If Not FirstSeen.ContainsKey(f) Then
                FirstSeen(f) = Now
                AddHandler f.VisibleChanged, AddressOf Hidden
                Seen.Add(f.GetType().Name & "|" & f.Text & "|" & MessageText(f))
                Dim target As Form = f
                f.BeginInvoke(New MethodInvoker(Sub() Answer(target)))
            ElseIf (Now - FirstSeen(f)).TotalSeconds > 60 Then
                Seen.Add("timed out|" & f.Text)
                f.Close()
            End If
        Next
    End Sub

    ' A window hidden (a file dialog the form keeps) is a new window when it is shown again.
    Private Sub Hidden(ByVal sender As Object, ByVal e As EventArgs)
        Dim f As Form = CType(sender, Form)
        If f.Visible Then Return
        RemoveHandler f.VisibleChanged, AddressOf Hidden
        FirstSeen.Remove(f)
    End Sub

    ''' <summary>The text of a message box; "" for other windows.</summary>
    Public Shared Function MessageText(ByVal f As Form) As String
        Dim fld As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        If fld Is Nothing Then Return ""
        Return CStr(fld.GetValue(f))
    End Function

    ''' <summary>Clicks the button whose caption (without "&amp;") is the given text.</summary>
    Public Shared Sub Click(ByVal f As Form, ByVal caption As String)
        Dim b As Button = Controls(Of Button)(f).First(Function(x) x.Text.Replace("&", "") = caption)
        b.PerformClick()
    End Sub

    ''' <summary>The control of that name anywhere on the form.</summary>
    Public Shared Function Find(Of T As Control)(ByVal f As Control, ByVal name As String) As T
        Return Controls(Of T)(f).First(Function(x) x.Name = name)
    End Function

    Public Shared Function Controls(Of T As Control)(ByVal parent As Control) As IEnumerable(Of T)
        Dim found As New List(Of T)
        For Each c As Control In parent.Controls
            If TypeOf c Is T Then found.Add(CType(c, T))
            found.AddRange(Controls(Of T)(c))
        Next
        Return found
    End Function

    ''' <summary>A message box gets its first button (OK or Yes); any other window is closed.</summary>
    Public Shared Sub Dismiss(ByVal f As Form)
        If MessageText(f) <> "" OrElse f.GetType().Name = "MessageBoxForm" Then
            Controls(Of Button)(f).First().PerformClick()
        Else
            AwaitListing(f)
            f.Close()
        End If
    End Sub

    ''' <summary>
    ''' Answers a file dialog of the toolkit with these files (several are given quoted). It goes
    ''' to their folder first: the dialog may start in one that is gone.
    ''' </summary>
    Public Shared Sub ChooseFiles(ByVal f As Form, ByVal ParamArray files() As String)
        Dim box As ComboBox = Controls(Of ComboBox)(f).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
        Dim ok As Button = Controls(Of Button)(f).First(Function(b) b.Text.Replace("&", "") = "Open" OrElse b.Text.Replace("&", "") = "Save")
        AwaitListing(f)
        box.Text = IO.Path.GetDirectoryName(files(0))
        ok.PerformClick()
        AwaitListing(f)
        box.Text = If(files.Length = 1, files(0), String.Join(" ", files.Select(Function(p) """" & p & """")))
        ok.PerformClick()
    End Sub

    ''' <summary>
    ''' Waits for the toolkit's file dialog to list its folder: the listing's thread fails, and ends
    ''' the run, when the dialog closes before it is done.
    ''' </summary>
    Private Shared Sub AwaitListing(ByVal f As Form)
        Const Inner As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
        For Each view As Control In Controls(Of Control)(f).Where(Function(c) c.GetType().Name = "MWFFileView")
            Dim vfs As Object = view.GetType().GetField("vfs", Inner).GetValue(view)
            Dim worker As Threading.Thread = CType(vfs.GetType().GetField("worker", Inner).GetValue(vfs), Threading.Thread)
            If worker IsNot Nothing Then worker.Join()
        Next
    End Sub

    ''' <summary>A window of one of these titles ("|" between them) gets the files; any other is dismissed.</summary>
    Public Shared Sub ChooseOrDismiss(ByVal f As Form, ByVal titles As String, ByVal ParamArray files() As String)
        If titles.Split("|"c).Contains(f.Text) Then ChooseFiles(f, files) Else Dismiss(f)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clock.Stop()
        Clock.Dispose()
    End Sub
End Class
