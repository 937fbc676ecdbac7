' Fills the about dialog's title, labels and description with fixed text when the form loads, and
' closes the dialog when OK is clicked.
Imports System.IO
Public NotInheritable Class AboutBox1

    Private Sub AboutBox1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim ApplicationTitle As String
        If My.Application.Info.Title <> "" Then
            ApplicationTitle = My.Application.Info.Title
        Else
            ApplicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        ApplicationTitle = "GWLF-E Data Processor"
        Me.Text = String.Format("GWLF-E Data Processor", ApplicationTitle)
        Me.LabelProductName.Text = "Product Name: GWLF-E Data Processor"
        ' The build part is the last-write timestamp of the running assembly's file on disk, so it
        ' reflects when that file was last written rather than a stored build number.
        Me.LabelVersion.Text = "Version: 1.0.0, Build: " & File.GetLastWriteTime([GetType]().Assembly.Location)
        Me.LabelCopyright.Text = "Copyright © 2008: Contoso Academy"
        Me.LabelCompanyName.Text = "Contoso Watershed Center"
        Me.TextBoxDescription.Text = "Description: GWLF-E BASINS tool generates run files for the GWLF-E Model." & _
            vbCrLf & vbCrLf & "Contact Information: Dr. Jane Doe" & vbCrLf & "Phone: (555)-555-0100" & _
            vbCrLf & "Email: jdoe@contoso.example"
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        ' Only closes the form; nothing is saved or changed here.
        Me.Close()
    End Sub

End Class
