Public Class ReclassifyGrid

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click

        ' Blank fields are skipped, so a value's index in NewLanduse is the count of filled fields
        ' before it, not its field number. If NewLu1 and NewLu3 are filled and NewLu2 is blank,
        ' NewLu3 lands at index 1. Val reads only the leading number, so "12abc" gives 12 and text
        ' with no number gives 0. CInt rounds halves to even, so "2.5" gives 2, and it throws on
        ' values beyond the Integer range.
        If NewLu1.Text.Length > 0 Then NewLanduse.Add(CInt(Val(NewLu1.Text))) '1st value
        If NewLu2.Text.Length > 0 Then NewLanduse.Add(CInt(Val(NewLu2.Text))) '2nd value
        If NewLu3.Text.Length > 0 Then NewLanduse.Add(CInt(Val(NewLu3.Text))) '3rd value
        If NewLu4.Text.Length > 0 Then NewLanduse.Add(CInt(Val(NewLu4.Text))) '4th value
        If NewLu5.Text.Length > 0 Then NewLanduse.Add(CInt(Val(NewLu5.Text))) '5th value
        If NewLu6.Text.Length > 0 Then NewLanduse.Add(CInt(Val(NewLu6.Text))) '6th value
        If NewLu7.Text.Length > 0 Then NewLanduse.Add(CInt(Val(NewLu7.Text))) '7th value
        If NewLu8.Text.Length > 0 Then NewLanduse.Add(CInt(Val(NewLu8.Text))) '8th value
        If NewLu9.Text.Length > 0 Then NewLanduse.Add(CInt(Val(NewLu9.Text))) '9th value
        If NewLu10.Text.Length > 0 Then NewLanduse.Add(CInt(Val(NewLu10.Text))) '10th value
        If NewLu11.Text.Length > 0 Then NewLanduse.Add(CInt(Val(NewLu11.Text))) '11th value
        If NewLu12.Text.Length > 0 Then NewLanduse.Add(CInt(Val(NewLu12.Text))) '12th value
        If NewLu13.Text.Length > 0 Then NewLanduse.Add(CInt(Val(NewLu13.Text))) '13th value
        If NewLu14.Text.Length > 0 Then NewLanduse.Add(CInt(Val(NewLu14.Text))) '14th value
        If NewLu15.Text.Length > 0 Then NewLanduse.Add(CInt(Val(NewLu15.Text))) '15th value
        If NewLu16.Text.Length > 0 Then NewLanduse.Add(CInt(Val(NewLu16.Text))) '16th value
        If NewLu17.Text.Length > 0 Then NewLanduse.Add(CInt(Val(NewLu17.Text))) '17th value
        If NewLu18.Text.Length > 0 Then NewLanduse.Add(CInt(Val(NewLu18.Text))) '18th value
        If NewLu19.Text.Length > 0 Then NewLanduse.Add(CInt(Val(NewLu19.Text))) '19th value
        If NewLu20.Text.Length > 0 Then NewLanduse.Add(CInt(Val(NewLu20.Text))) '20th value
        If NewLu21.Text.Length > 0 Then NewLanduse.Add(CInt(Val(NewLu21.Text))) '21th value
        If NewLu22.Text.Length > 0 Then NewLanduse.Add(CInt(Val(NewLu22.Text))) '22th value
        If NewLu23.Text.Length > 0 Then NewLanduse.Add(CInt(Val(NewLu23.Text))) '23th value
        If NewLu24.Text.Length > 0 Then NewLanduse.Add(CInt(Val(NewLu24.Text))) '24th value
        If NewLu25.Text.Length > 0 Then NewLanduse.Add(CInt(Val(NewLu25.Text))) '25th value
        If NewLu26.Text.Length > 0 Then NewLanduse.Add(CInt(Val(NewLu26.Text))) '26th value
        If NewLu27.Text.Length > 0 Then NewLanduse.Add(CInt(Val(NewLu27.Text))) '27th value
        If NewLu28.Text.Length > 0 Then NewLanduse.Add(CInt(Val(NewLu28.Text))) '28th value
        If NewLu29.Text.Length > 0 Then NewLanduse.Add(CInt(Val(NewLu29.Text))) '29th value
        If NewLu30.Text.Length > 0 Then NewLanduse.Add(CInt(Val(NewLu30.Text))) '30th value
        If NewLu31.Text.Length > 0 Then NewLanduse.Add(CInt(Val(NewLu31.Text))) '31th value
        If NewLu32.Text.Length > 0 Then NewLanduse.Add(CInt(Val(NewLu32.Text))) '32th value
        If NewLu33.Text.Length > 0 Then NewLanduse.Add(CInt(Val(NewLu33.Text))) '33th value
        If NewLu34.Text.Length > 0 Then NewLanduse.Add(CInt(Val(NewLu34.Text))) '34th value
        If NewLu35.Text.Length > 0 Then NewLanduse.Add(CInt(Val(NewLu35.Text))) '35th value
        If NewLu36.Text.Length > 0 Then NewLanduse.Add(CInt(Val(NewLu36.Text))) '36th value
        If NewLu37.Text.Length > 0 Then NewLanduse.Add(CInt(Val(NewLu37.Text))) '37th value
        If NewLu38.Text.Length > 0 Then NewLanduse.Add(CInt(Val(NewLu38.Text))) '38th value
        If NewLu39.Text.Length > 0 Then NewLanduse.Add(CInt(Val(NewLu39.Text))) '39th value
        If NewLu40.Text.Length > 0 Then NewLanduse.Add(CInt(Val(NewLu40.Text))) '40th value

        'get path and name for reclassified grid
        SaveFileDialog1.Title = "Save GeoTif grid"
        SaveFileDialog1.Filter = "GeoTif File (lureclass.tif)|lureclass.tif"
        SaveFileDialog1.InitialDirectory = ReclassPath
        ' TempPath is joined with no separator, so it must already end with one.
        SaveFileDialog1.FileName = TempPath & "lureclass.tif"
        ' If the save dialog is cancelled, both lists are emptied and Cancel is returned,
        ' as with the Cancel button.
        If SaveFileDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            OldLanduse.Clear()
            NewLanduse.Clear()
            DialogResult = Windows.Forms.DialogResult.Cancel
            Exit Sub
        End If

        ReclassPath = SaveFileDialog1.FileName

        ' Setting DialogResult closes the modal form and hands OK back to the caller.
        DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click

        ' Both lists are emptied so the caller sees no old or new codes after Cancel.
        OldLanduse.Clear()
        NewLanduse.Clear()

        DialogResult = Windows.Forms.DialogResult.Cancel

    End Sub

End Class
