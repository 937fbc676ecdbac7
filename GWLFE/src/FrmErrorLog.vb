Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Windows.Forms

''' <summary>
''' Shows the collected data errors and keeps them in a log file, and holds the file pickers the
''' checks and output commands use: weather .csv files, GWLF-E *_sum.dat output files and the
''' land cover .dbf file name. A picker leaves its result Nothing when the user cancels.
''' </summary>
Public Class FrmErrorLog
    Inherits System.Windows.Forms.Form

    Friend WithEvents TxtBxErrors As TextBox
    Friend WithEvents BtnClose As Button

    Public WeatherFiles As String()
    Public OutFiles As String()
    Public LandCovPath As String
    ' Full path of the log file the last LoadErrors wrote.
    Public LogFilePath As String

    Public Sub New()
        TxtBxErrors = New TextBox
        BtnClose = New Button
        TxtBxErrors.Multiline = True
        TxtBxErrors.ReadOnly = True
        TxtBxErrors.ScrollBars = ScrollBars.Both
        TxtBxErrors.WordWrap = False
        TxtBxErrors.Dock = DockStyle.Fill
        TxtBxErrors.Font = New Font("Courier New", 9)
        TxtBxErrors.Name = "TxtBxErrors"
        BtnClose.Text = "Close"
        BtnClose.Name = "BtnClose"
        BtnClose.Dock = DockStyle.Bottom
        BtnClose.DialogResult = DialogResult.OK
        Me.Controls.Add(TxtBxErrors)
        Me.Controls.Add(BtnClose)
        Me.AcceptButton = BtnClose
        Me.CancelButton = BtnClose
        Me.ClientSize = New Size(640, 420)
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "GWLF-E Error Log"
    End Sub

    ''' <summary>
    ''' Writes the header and every line of ErrorList to ErrorLog.txt in Folder, then shows them.
    ''' The list is emptied once it is logged, so the next check starts from no messages.
    ''' </summary>
    Public Sub LoadErrors(ByVal Folder As String, ByVal Header As String)
        Dim Lines As New System.Text.StringBuilder
        Lines.Append(Header)
        For Each ErrLine As String In PublicVariables.ErrorList
            Lines.Append(ErrLine & vbCrLf)
        Next
        If Folder Is Nothing OrElse Folder.Length = 0 Then Folder = Path.GetTempPath()
        If Not Folder.EndsWith("\") And Not Folder.EndsWith("/") Then Folder = Folder & "\"
        If Not Directory.Exists(Folder) Then Directory.CreateDirectory(Folder)
        LogFilePath = Folder & "ErrorLog.txt"
        File.WriteAllText(LogFilePath, Lines.ToString)
        PublicVariables.ErrorList.Clear()

        TxtBxErrors.Text = Lines.ToString
        TxtBxErrors.SelectionStart = 0
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Lets the user pick one or more weather .csv files into WeatherFiles.
    ''' </summary>
    Public Sub GetWxFiles()
        WeatherFiles = PickFiles("Select Weather Files", "Weather files (*.csv)|*.csv|All files (*.*)|*.*", PublicVariables.WxDirPath)
    End Sub

    ''' <summary>
    ''' Lets the user pick GWLF-E summary output files into OutFiles.
    ''' </summary>
    Public Sub GetOutputFiles()
        OutFiles = PickFiles("Select GWLF-E Output Files", "GWLF-E output (*_sum.dat)|*_sum.dat|All files (*.*)|*.*", PublicVariables.RunDirPath)
    End Sub

    ''' <summary>
    ''' Asks for the name of the land cover .dbf file to write, starting in Folder.
    ''' </summary>
    Public Sub SaveLandDistFile(ByVal Folder As String)
        Dim SaveDlg As New SaveFileDialog
        SaveDlg.Title = "Save Land Cover Distribution"
        SaveDlg.Filter = "dBase files (*.dbf)|*.dbf"
        SaveDlg.DefaultExt = "dbf"
        SaveDlg.AddExtension = True
        SaveDlg.FileName = "landcover.dbf"
        If Folder IsNot Nothing AndAlso Directory.Exists(Folder) Then SaveDlg.InitialDirectory = Folder
        If SaveDlg.ShowDialog() = DialogResult.OK Then
            LandCovPath = SaveDlg.FileName
        Else
            LandCovPath = Nothing
        End If
        SaveDlg.Dispose()
    End Sub

    Private Function PickFiles(ByVal Title As String, ByVal Filter As String, ByVal StartDir As String) As String()
        Dim OpenDlg As New OpenFileDialog
        Dim Picked As String() = Nothing
        OpenDlg.Title = Title
        OpenDlg.Filter = Filter
        OpenDlg.Multiselect = True
        If StartDir IsNot Nothing AndAlso Directory.Exists(StartDir) Then OpenDlg.InitialDirectory = StartDir
        If OpenDlg.ShowDialog() = DialogResult.OK AndAlso OpenDlg.FileNames.Length > 0 Then
            Picked = OpenDlg.FileNames
        End If
        OpenDlg.Dispose()
        Return Picked
    End Function

End Class
