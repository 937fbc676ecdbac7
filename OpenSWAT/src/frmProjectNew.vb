' The form gathers a project folder, a project database file name and the path of the SWAT
' parameter database, then builds a new SWAT project from them. Browse buttons fill the text
' boxes, and a cancelled dialog puts back the earlier text. Leaving the folder box offers to
' create a missing folder and proposes a database name. OK runs BuildNewProject, which validates
' the inputs, writes them into the shared g_OSCfg settings, creates the folder tree and the
' project database, and sets NewProjectKey; the form closes only if that returns True.
Option Strict Off
Option Explicit On
Imports System.IO
Imports MapWinUtility

Public Class frmProjectNew

    Private Sub cmdBrowseOpenPath_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBrowseOpenPath.Click
        With FolderBrowserDialog1
            ' The saved text is the database name, not the folder, so on cancel only txtOutGDB is
            ' written back and txtOpenPath keeps its current text.
            Dim OldDirName As String = Me.txtOutGDB.Text
            ' The dialog always opens at the application's default directory rather than at the
            ' folder already typed.
            .SelectedPath = g_MapWin.ApplicationInfo.DefaultDir.ToString
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                txtOpenPath.Text = .SelectedPath.ToString
                ' The proposed database name is derived from the newly chosen folder, so changing
                ' the folder replaces any name typed earlier.
                txtOutGDB.Text = Util.findDBOutName(Me.txtOpenPath.Text.Trim()) & ".mdb"
            Else
                txtOutGDB.Text = OldDirName
            End If
        End With
    End Sub

    Private Sub cmdOpenOutput_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOpenOutput.Click
        Dim OldFileName As String = txtOutGDB.Text
        With OpenFileDialog1
            If (txtOpenPath.Text.Length > 0) Then
                .InitialDirectory = txtOpenPath.Text.Trim()
            End If
            .Filter = "Microsoft Access files (*.mdb)|*.mdb|All files|*.*"
            If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                ' Only the bare file name is kept; the folder is passed separately from
                ' txtOpenPath when the database is created, so the directory picked here is
                ' dropped.
                txtOutGDB.Text = System.IO.Path.GetFileName(.FileName.ToString)
            Else
                txtOutGDB.Text = OldFileName
            End If
        End With
    End Sub

    Private Sub frmProjectNew_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The folder box starts with whatever SwatProjectFolder holds in the shared configuration.
        txtOpenPath.Text = g_OSCfg.SwatProjectFolder
    End Sub

    Private Sub cmdOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        If (BuildNewProject()) Then Me.Close()
    End Sub

    Private Function BuildNewProject() As Boolean
        Dim ErrorString As String = ""

        ' All three checks run before returning, so their messages pile up into one box, and focus
        ' ends on the last empty field. With the folder and parameter path both empty, both
        ' messages show and focus lands on txtSWATGDB.
        If (txtOpenPath.Text.Length = 0) Then
            ErrorString = "Please specify the startup project directory." & vbCrLf
            txtOpenPath.Focus()
        End If
        If (txtOutGDB.Text.Length = 0) Then
            ErrorString += "Please specify a name for the project database!" & vbCrLf
            Me.txtOutGDB.Focus()
        End If
        If (Me.txtSWATGDB.Text.Length = 0) Then
            ErrorString += "Please specify the location of SWAT Parameter Database!" & vbCrLf
            Me.txtSWATGDB.Focus()
        End If
        If (ErrorString.Length > 0) Then
            Logger.Message(ErrorString, "Input parameter missing", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, DialogResult.OK)
            Return (False)
        End If

        ' The parameter database is checked before the settings, folders and project database
        ' are written, so a wrong path leaves nothing behind and the dialog stays open.
        If Not IO.File.Exists(Me.txtSWATGDB.Text.Trim) Then
            Logger.Message("SWAT database '" & Me.txtSWATGDB.Text.Trim & _
                           "' does not exist.  Please supply the correct path to the SWAT database.", _
                           "SWAT Parameter Database", MessageBoxButtons.OK, MessageBoxIcon.Information, DialogResult.OK)
            Return False
        End If

        'Setting cfg variables
        With g_OSCfg
            .SwatProjectName = Me.txtOutGDB.Text.Trim
            .SwatProjectFolder = txtOpenPath.Text.Trim
            .Swat2005ParamDbPath = Me.txtSWATGDB.Text.Trim
            ' The soils database is expected beside the parameter database; for example,
            ' D:\Data\Params.mdb gives D:\Data\SWAT_US_Soils.mdb.
            g_OSCfg.US_SoilsDatabasePath = IO.Path.GetDirectoryName(Me.txtSWATGDB.Text.Trim) & "\SWAT_US_Soils.mdb"

            ' Each parent folder is listed before its children, so every path is created under a
            ' folder made just before it.
            Setup.CreateFolder(.SwatProjectFolder & "\Scenarios")
            Setup.CreateFolder(.SwatProjectFolder & "\Scenarios\Default")
            Setup.CreateFolder(.SwatProjectFolder & "\Scenarios\Default\Scen")
            Setup.CreateFolder(.SwatProjectFolder & "\Scenarios\Default\TablesIn")
            Setup.CreateFolder(.SwatProjectFolder & "\Scenarios\Default\TablesOut")
            Setup.CreateFolder(.SwatProjectFolder & "\Scenarios\Default\TxtInOut")

            Setup.CreateFolder(.SwatProjectFolder & "\Watershed")
            Setup.CreateFolder(.SwatProjectFolder & "\Watershed\Grid")
            Setup.CreateFolder(.SwatProjectFolder & "\Watershed\Shapes")
            Setup.CreateFolder(.SwatProjectFolder & "\Watershed\Tables")
            Setup.CreateFolder(.SwatProjectFolder & "\Watershed\text")

            Setup.CreateAccessDatabase(.SwatProjectName, .SwatProjectFolder)
            ' Set only after the folders and database calls have run, telling other code that
            ' reads g_OSCfg that a new project was just set up.
            g_OSCfg.NewProjectKey = True
        End With
        Logger.Msg("SWAT Project Setup successful!", MsgBoxStyle.Information, "SWAT Project")
        Return True
    End Function

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub


    Private Sub cmdSelectParamDatabase_Click(sender As System.Object, e As System.EventArgs) Handles cmdSelectParamDatabase.Click
        Dim oldFilename As String = Me.txtSWATGDB.Text

        ' The parameter dialog opens in a Databases folder beside the assembly that g_dllLoc
        ' refers to.
        OpenFileDialog1.InitialDirectory = IO.Path.GetDirectoryName( _
            g_dllLoc.Location) & "\Databases"
        With OpenFileDialog1
            .Filter = "Microsoft Access files (*.mdb)|*.mdb|All files|*.*"
        End With
        Dim result As DialogResult = OpenFileDialog1.ShowDialog
        If result = Windows.Forms.DialogResult.OK Then
            Me.txtSWATGDB.Text = OpenFileDialog1.FileName.ToString
        Else
            Me.txtSWATGDB.Text = oldFilename
        End If
    End Sub

    Private Sub txtOpenPath_Leave(sender As System.Object, e As System.EventArgs) Handles txtOpenPath.Leave
        Dim OpenPath As String = Me.txtOpenPath.Text.Trim
        If OpenPath.Length = 0 Then
            ' An emptied folder box resets the name to Output.mdb.
            Me.txtOutGDB.Text = "Output.mdb"
        ElseIf Not Directory.Exists(OpenPath) Then
            If Logger.Msg("Directory doesn't exist, do you wish to create it?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Try
                    ' Any exception is ignored; success is judged by the Directory.Exists check
                    ' that follows, which either proposes a name or reports failure. If the user
                    ' answers No, or the folder already exists, nothing changes.
                    Directory.CreateDirectory(OpenPath)
                Catch ex As Exception
                End Try
                If Directory.Exists(OpenPath) Then
                    Me.txtOutGDB.Text = Util.findDBOutName(Me.txtOpenPath.Text.Trim()) & ".mdb"
                Else
                    Logger.Msg("Cannot create directory '" & OpenPath & "'", MsgBoxStyle.Information, "Project Setup")
                End If
            End If
        End If
    End Sub

End Class
