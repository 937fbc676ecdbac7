' Stand-in for the external programs the plug-ins launch: the GWLF-E model (GWLF-E.exe), the
' urban area tool (UAViewer.exe) and the model's table editor (SwatEditor.exe). Copied under one
' of those names, it opens a window that names the program it stands in for and lists the files
' it was given on its command line, or else the files found beside it.
Imports System.IO
Imports System.Windows.Forms

Module StandIn

    Sub Main(ByVal aArgs() As String)
        Dim lExe As String = Application.ExecutablePath
        Dim lName As String = Path.GetFileNameWithoutExtension(lExe)
        Dim lFiles As New ListBox With {.Dock = DockStyle.Fill, .HorizontalScrollbar = True}
        Dim lHeading As New Label With {.Dock = DockStyle.Top, .Height = 40}
        If aArgs.Length > 0 Then
            lHeading.Text = "Stand-in for " & lName & "." & vbCrLf & "Files given on its command line:"
            lFiles.Items.AddRange(aArgs)
        Else
            Dim lFolder As String = Path.GetDirectoryName(lExe)
            lHeading.Text = "Stand-in for " & lName & "." & vbCrLf & "Files beside it in " & lFolder & ":"
            lFiles.Items.AddRange(Directory.GetFiles(lFolder).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray)
        End If
        Dim lWindow As New Form With {.Text = lName & " (stand-in)", .Width = 520, .Height = 400}
        lWindow.Controls.Add(lFiles)
        lWindow.Controls.Add(lHeading)
        Application.Run(lWindow)
    End Sub

End Module
