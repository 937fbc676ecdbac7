Imports System.IO
Public NotInheritable Class SplashScreen1

    ''' <summary>
    ''' The build shown is the last write time of the assembly file, so copying or rebuilding the
    ''' file changes it.
    ''' </summary>
    Private Sub SplashScreen1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Set up the dialog text at runtime according to the application's assembly information (AssemblyInfo.vb)

        'Application title
        If My.Application.Info.Title <> "" Then
            ApplicationTitle.Text = My.Application.Info.Title
        Else
            'If the application title is missing, use the application name, without the extension
            ApplicationTitle.Text = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        ApplicationTitle.Text = "GWLF-E Data Processor"

        'NOTE: ApplicationTitle must be long enough for the longest application title
        'Format version information
        Version.Text = "Version: 1.0, " + "Build: " + File.GetLastWriteTime(Me.GetType.Assembly.Location)

        'Copyright info
        Copyright.Text = "Copyright © 2010: Example Research Institute"

        ' Forces an immediate repaint so the text set above is drawn.
        Me.Refresh()
    End Sub


    ''' <summary>
    ''' Clicking the background or the title closes the splash.
    ''' </summary>
    Private Sub MainLayoutPanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MainLayoutPanel.Click
        Me.Close()
    End Sub

    Private Sub ApplicationTitle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ApplicationTitle.Click
        Me.Close()
    End Sub

End Class
