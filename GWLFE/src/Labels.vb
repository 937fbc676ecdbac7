' A dialog collects label settings: a font face, a point size, a text color and the attribute
' field to label by, chosen from the names in ActiveLayerFlds. The chosen values are left in the
' public fields so the caller can read them after the form closes. LoadFontInfo fills the lists
' and makes default selections, and MakeLabels_Click later reads those selections back, so the
' lists must hold a selection by then. Each color button writes both FontColor and the preview
' label's ForeColor, and MakeLabels_Click takes the final color from the preview label. The shared
' LabelCancel flag is cleared when the form loads and raised on close unless OKClick was set
' first, so it tells the caller whether the user confirmed.
Option Strict Off
Option Explicit On

Public Class Labels
    ''' <summary>
    ''' Default face until a font is picked; the SetSelected call in LoadFontInfo raises the font
    ''' list's selection handler, which replaces this value with the selected name, and
    ''' MakeLabels_Click sets it again on confirm.
    ''' </summary>
    Public FontName As String = "Berlin Sans FB"
    ''' <summary>
    ''' Kept in step with FontColorLbl.ForeColor by every color button, because MakeLabels_Click
    ''' reloads this field from the label's ForeColor rather than keeping the value set here.
    ''' </summary>
    Public FontColor As Color = Color.Black
    ''' <summary>
    ''' Size in points; LoadFontInfo sets it back to 10 to match the size list's default entry, and
    ''' MakeLabels_Click overwrites it with the whole number parsed from the selected size.
    ''' </summary>
    Public FontSize As Integer = 10
    Public LayerName As String = "None"
    ''' <summary>
    ''' Holds the attribute field name; MakeLabels_Click copies it from the field combo box's Text,
    ''' so a name typed into the box is used as-is.
    ''' </summary>
    Public FieldName As String = "ID"
    ''' <summary>
    ''' Becomes True only in MakeLabels_Click, just before Close; the FormClosing handler checks it
    ''' to tell a confirmed close from a cancelled one.
    ''' </summary>
    Public OKClick As Boolean = False

    ''' <summary>
    ''' Fills the font list with a fixed set of names rather than the fonts installed on the
    ''' machine, fills the size list, and loads the field list from ActiveLayerFlds. It needs
    ''' ActiveLayerFlds to hold at least one entry, because setting FldNameCbBx.SelectedIndex to 0
    ''' on an empty combo box throws ArgumentOutOfRangeException.
    ''' </summary>
    Sub LoadFontInfo()
        Me.FontNamesLstBx.Items.Add("Arial")
        Me.FontNamesLstBx.Items.Add("Arial Black")
        Me.FontNamesLstBx.Items.Add("Arial Narrow")
        Me.FontNamesLstBx.Items.Add("Arial Rounded MT Bold")
        Me.FontNamesLstBx.Items.Add("Arial Unicode MS")
        Me.FontNamesLstBx.Items.Add("Bell MT")
        Me.FontNamesLstBx.Items.Add("Berlin Sans FB")
        Me.FontNamesLstBx.Items.Add("Berlin Sans FB Demi")
        Me.FontNamesLstBx.Items.Add("Bodoni MT")
        Me.FontNamesLstBx.Items.Add("Bodoni MT Black")
        Me.FontNamesLstBx.Items.Add("Book Antiqua")
        Me.FontNamesLstBx.Items.Add("Bookman Old Style")
        Me.FontNamesLstBx.Items.Add("Britannic Bold")
        Me.FontNamesLstBx.Items.Add("Century")
        Me.FontNamesLstBx.Items.Add("Century Gothic")
        Me.FontNamesLstBx.Items.Add("Century Schoolbook")
        Me.FontNamesLstBx.Items.Add("Comic Sans MS")
        Me.FontNamesLstBx.Items.Add("Centaur")
        Me.FontNamesLstBx.Items.Add("Cooper Black")
        Me.FontNamesLstBx.Items.Add("Calisto MT")
        Me.FontNamesLstBx.Items.Add("Copperplate Gothic Bold")
        Me.FontNamesLstBx.Items.Add("Copperplate Gothic Light")
        Me.FontNamesLstBx.Items.Add("Courier New")
        Me.FontNamesLstBx.Items.Add("Californian FB")
        Me.FontNamesLstBx.Items.Add("Felix Tilting")
        Me.FontNamesLstBx.Items.Add("Footlight MT Light")
        Me.FontNamesLstBx.Items.Add("Franklin Gothic Book")
        Me.FontNamesLstBx.Items.Add("Franklin Gothic Demi")
        Me.FontNamesLstBx.Items.Add("Franklin Gothic Demi Cond")
        Me.FontNamesLstBx.Items.Add("Franklin Gothic Heavy")
        Me.FontNamesLstBx.Items.Add("Franklin Gothic Medium")
        Me.FontNamesLstBx.Items.Add("Garmond")
        Me.FontNamesLstBx.Items.Add("Georgia")
        Me.FontNamesLstBx.Items.Add("Gill Sans MT")
        Me.FontNamesLstBx.Items.Add("Gill Sans Ultra Bold")
        Me.FontNamesLstBx.Items.Add("Gill Sans Ultra Bold Condensed")
        Me.FontNamesLstBx.Items.Add("Goudy Old Style")
        Me.FontNamesLstBx.Items.Add("Lucida Bright")
        Me.FontNamesLstBx.Items.Add("Lucida Console")
        Me.FontNamesLstBx.Items.Add("Lucida Fax")
        Me.FontNamesLstBx.Items.Add("Lucida Sans")
        Me.FontNamesLstBx.Items.Add("Lucida Sans Typewriter")
        Me.FontNamesLstBx.Items.Add("Lucida Sans Unicode")
        Me.FontNamesLstBx.Items.Add("Maiandra GD")
        Me.FontNamesLstBx.Items.Add("Microsoft Sans Serif")
        Me.FontNamesLstBx.Items.Add("MS Reference Sans Serif")
        Me.FontNamesLstBx.Items.Add("Modern No. 20")
        Me.FontNamesLstBx.Items.Add("Nina")
        Me.FontNamesLstBx.Items.Add("OCR A Extended")
        Me.FontNamesLstBx.Items.Add("Palatino Linotype")
        Me.FontNamesLstBx.Items.Add("Perpetua")
        Me.FontNamesLstBx.Items.Add("Perpetua Tilting MT")
        Me.FontNamesLstBx.Items.Add("Poor Richard")
        Me.FontNamesLstBx.Items.Add("Rockwell")
        Me.FontNamesLstBx.Items.Add("Rockwell Condensed")
        Me.FontNamesLstBx.Items.Add("Sydnie")
        Me.FontNamesLstBx.Items.Add("Sylfaen")
        Me.FontNamesLstBx.Items.Add("Tahoma")
        Me.FontNamesLstBx.Items.Add("Tempus Sans ITC")
        Me.FontNamesLstBx.Items.Add("Times New Roman")
        Me.FontNamesLstBx.Items.Add("Trebuchet MS")
        Me.FontNamesLstBx.Items.Add("Tw Cen MT")
        Me.FontNamesLstBx.Items.Add("Tw Cen MT Condensed")
        Me.FontNamesLstBx.Items.Add("Verdana")
        Me.FontNamesLstBx.Items.Add("Wide Latin")
        ' Index 3 is zero-based, so this selects the fourth entry, "Arial Rounded MT Bold"; the
        ' text box on the next line is given that same name by hand, so reordering the list or
        ' changing this index means editing that line too. Selecting here also raises
        ' FontNamesLstBx_SelectedIndexChanged, which sets FontName and the preview font.
        Me.FontNamesLstBx.SetSelected(3, True)
        Me.FontNameTxBx.Text = "Arial Rounded MT Bold"
        Me.Label3.Text = "Font + Color"
        ' Sizes are added as Integer items; MakeLabels_Click turns the selected item back into a
        ' number through its text.
        Me.FontSizeCbBx.Items.Add(8)
        Me.FontSizeCbBx.Items.Add(9)
        Me.FontSizeCbBx.Items.Add(10)
        Me.FontSizeCbBx.Items.Add(11)
        Me.FontSizeCbBx.Items.Add(12)
        Me.FontSizeCbBx.Items.Add(14)
        Me.FontSizeCbBx.Items.Add(16)
        Me.FontSizeCbBx.Items.Add(18)
        Me.FontSizeCbBx.Items.Add(20)
        Me.FontSizeCbBx.Items.Add(22)
        Me.FontSizeCbBx.Items.Add(24)
        Me.FontSizeCbBx.Items.Add(26)
        Me.FontSizeCbBx.Items.Add(28)
        Me.FontSizeCbBx.Items.Add(36)
        Me.FontSizeCbBx.Items.Add(48)
        Me.FontSizeCbBx.Items.Add(72)
        ' Index 2 is the third entry, 10, which is why FontSize is set to 10 on the next line;
        ' change both together or the field and the list will disagree until confirm.
        Me.FontSizeCbBx.SelectedIndex = 2
        FontSize = 10

        ' Clearing first means a second call does not append a duplicate set of field names to the
        ' combo box.
        Me.FldNameCbBx.Items.Clear()
        For i As Integer = 0 To ActiveLayerFlds.Count - 1
            Me.FldNameCbBx.Items.Add(ActiveLayerFlds(i))
        Next

        ' The preview always shows 10 points whatever size is chosen, the same fixed size the font
        ' list handler uses, so it previews face and color only.
        Me.FontColorLbl.Font = New System.Drawing.Font("Arial Rounded MT Bold", 10, FontStyle.Regular)
        Me.FldNameCbBx.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Rebuilds the field list from ActiveLayerFlds. It has no Handles clause, so it runs only when
    ''' attached with AddHandler, and it refills from the same collection whatever layer was picked.
    ''' Update repaints the emptied box before it is refilled, and no item is selected afterwards.
    ''' </summary>
    Private Sub LayerNameCbBx_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.FldNameCbBx.Items.Clear()
        Me.FldNameCbBx.Update()
        For i As Integer = 0 To ActiveLayerFlds.Count - 1
            Me.FldNameCbBx.Items.Add(ActiveLayerFlds(i))
        Next
    End Sub

    ''' <summary>
    ''' Every color button follows this pattern. The color must go to both places: FontColor keeps
    ''' the current choice, and the preview label's ForeColor is what MakeLabels_Click reads back as
    ''' the final color.
    ''' </summary>
    Private Sub ColBlack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColBlack.Click
        FontColor = Color.Black
        FontColorLbl.ForeColor = Color.Black
    End Sub

    Private Sub ColGray_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColGray.Click
        FontColor = Color.Gray
        FontColorLbl.ForeColor = Color.Gray
    End Sub

    Private Sub ColDimGray_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColDimGray.Click
        FontColor = Color.DimGray
        FontColorLbl.ForeColor = Color.DimGray
    End Sub

    Private Sub ColSilver_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColSilver.Click
        FontColor = Color.Silver
        FontColorLbl.ForeColor = Color.Silver
    End Sub

    Private Sub ColGainsboro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColGainsboro.Click
        FontColor = Color.Gainsboro
        FontColorLbl.ForeColor = Color.Gainsboro
    End Sub

    Private Sub ColWhite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColWhite.Click
        FontColor = Color.White
        FontColorLbl.ForeColor = Color.White
    End Sub

    Private Sub ColMaroon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColMaroon.Click
        FontColor = Color.Maroon
        FontColorLbl.ForeColor = Color.Maroon
    End Sub

    Private Sub ColDarkRed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColDarkRed.Click
        FontColor = Color.DarkRed
        FontColorLbl.ForeColor = Color.DarkRed
    End Sub

    Private Sub ColFirebrick_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColFirebrick.Click
        FontColor = Color.Firebrick
        FontColorLbl.ForeColor = Color.Firebrick
    End Sub

    Private Sub ColRed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColRed.Click
        FontColor = Color.Red
        FontColorLbl.ForeColor = Color.Red
    End Sub

    Private Sub ColLightCoral_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColLightCoral.Click
        FontColor = Color.LightCoral
        FontColorLbl.ForeColor = Color.LightCoral
    End Sub

    Private Sub ColMistyRose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColMistyRose.Click
        FontColor = Color.MistyRose
        FontColorLbl.ForeColor = Color.MistyRose
    End Sub

    Private Sub ColSaddleBrown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColSaddleBrown.Click
        FontColor = Color.SaddleBrown
        FontColorLbl.ForeColor = Color.SaddleBrown
    End Sub

    Private Sub ColSienna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColSienna.Click
        FontColor = Color.Sienna
        FontColorLbl.ForeColor = Color.Sienna
    End Sub

    Private Sub ColChocolate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColChocolate.Click
        FontColor = Color.Chocolate
        FontColorLbl.ForeColor = Color.Chocolate
    End Sub

    Private Sub ColDarkOrange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColDarkOrange.Click
        FontColor = Color.DarkOrange
        FontColorLbl.ForeColor = Color.DarkOrange
    End Sub

    Private Sub ColGold_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColGold.Click
        FontColor = Color.Gold
        FontColorLbl.ForeColor = Color.Gold
    End Sub

    Private Sub ColMoccasin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColMoccasin.Click
        FontColor = Color.Moccasin
        FontColorLbl.ForeColor = Color.Moccasin
    End Sub

    Private Sub ColDarkOliveGreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColDarkOliveGreen.Click
        FontColor = Color.DarkOliveGreen
        FontColorLbl.ForeColor = Color.DarkOliveGreen
    End Sub

    Private Sub ColOlive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColOlive.Click
        FontColor = Color.Olive
        FontColorLbl.ForeColor = Color.Olive
    End Sub

    Private Sub ColDarkKhaki_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColDarkKhaki.Click
        FontColor = Color.DarkKhaki
        FontColorLbl.ForeColor = Color.DarkKhaki
    End Sub

    Private Sub ColYellow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColYellow.Click
        FontColor = Color.Yellow
        FontColorLbl.ForeColor = Color.Yellow
    End Sub

    Private Sub ColLemonChiffon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColLemonChiffon.Click
        FontColor = Color.LemonChiffon
        FontColorLbl.ForeColor = Color.LemonChiffon
    End Sub

    Private Sub ColLightYellow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColLightYellow.Click
        FontColor = Color.LightYellow
        FontColorLbl.ForeColor = Color.LightYellow
    End Sub

    Private Sub ColDarkGreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColDarkGreen.Click
        FontColor = Color.DarkGreen
        FontColorLbl.ForeColor = Color.DarkGreen
    End Sub

    Private Sub ColGreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColGreen.Click
        FontColor = Color.Green
        FontColorLbl.ForeColor = Color.Green
    End Sub

    Private Sub ColYellowGreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColYellowGreen.Click
        FontColor = Color.YellowGreen
        FontColorLbl.ForeColor = Color.YellowGreen
    End Sub

    Private Sub ColLime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColLime.Click
        FontColor = Color.Lime
        FontColorLbl.ForeColor = Color.Lime
    End Sub

    Private Sub ColPaleGreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColPaleGreen.Click
        FontColor = Color.PaleGreen
        FontColorLbl.ForeColor = Color.PaleGreen
    End Sub

    Private Sub ColHoneydew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColHoneydew.Click
        FontColor = Color.Honeydew
        FontColorLbl.ForeColor = Color.Honeydew
    End Sub

    Private Sub ColDarkSlateGray_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColDarkSlateGray.Click
        FontColor = Color.DarkSlateGray
        FontColorLbl.ForeColor = Color.DarkSlateGray
    End Sub

    Private Sub ColTeal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColTeal.Click
        FontColor = Color.Teal
        FontColorLbl.ForeColor = Color.Teal
    End Sub

    Private Sub ColTurquoise_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColTurquoise.Click
        FontColor = Color.Turquoise
        FontColorLbl.ForeColor = Color.Turquoise
    End Sub

    Private Sub ColPowderBlue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColPowderBlue.Click
        FontColor = Color.PowderBlue
        FontColorLbl.ForeColor = Color.PowderBlue
    End Sub

    Private Sub ColCyan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColCyan.Click
        FontColor = Color.Cyan
        FontColorLbl.ForeColor = Color.Cyan
    End Sub

    Private Sub ColLightCyan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColLightCyan.Click
        FontColor = Color.LightCyan
        FontColorLbl.ForeColor = Color.LightCyan
    End Sub

    Private Sub ColMidnightBlue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColMidnightBlue.Click
        FontColor = Color.MidnightBlue
        FontColorLbl.ForeColor = Color.MidnightBlue
    End Sub

    Private Sub ColNavy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColNavy.Click
        FontColor = Color.Navy
        FontColorLbl.ForeColor = Color.Navy
    End Sub

    Private Sub ColMediumBlue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColMediumBlue.Click
        FontColor = Color.MediumBlue
        FontColorLbl.ForeColor = Color.MediumBlue
    End Sub

    Private Sub ColBlue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColBlue.Click
        FontColor = Color.Blue
        FontColorLbl.ForeColor = Color.Blue
    End Sub

    Private Sub ColCornflowerBlue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColCornflowerBlue.Click
        FontColor = Color.CornflowerBlue
        FontColorLbl.ForeColor = Color.CornflowerBlue
    End Sub

    Private Sub ColLightSteelBlue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColLightSteelBlue.Click
        FontColor = Color.LightSteelBlue
        FontColorLbl.ForeColor = Color.LightSteelBlue
    End Sub

    Private Sub ColIndigo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColIndigo.Click
        FontColor = Color.Indigo
        FontColorLbl.ForeColor = Color.Indigo
    End Sub

    Private Sub ColPurple_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColPurple.Click
        FontColor = Color.Purple
        FontColorLbl.ForeColor = Color.Purple
    End Sub

    Private Sub ColMediumVioletRed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColMediumVioletRed.Click
        FontColor = Color.MediumVioletRed
        FontColorLbl.ForeColor = Color.MediumVioletRed
    End Sub

    Private Sub ColFuchsia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColFuchsia.Click
        FontColor = Color.Fuchsia
        FontColorLbl.ForeColor = Color.Fuchsia
    End Sub

    Private Sub ColHotPink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColHotPink.Click
        FontColor = Color.HotPink
        FontColorLbl.ForeColor = Color.HotPink
    End Sub

    Private Sub ColLightPink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColLightPink.Click
        FontColor = Color.LightPink
        FontColorLbl.ForeColor = Color.LightPink
    End Sub

    ''' <summary>
    ''' Copies the current selections into the public fields, marks the dialog as confirmed and
    ''' closes it; the order matters because OKClick must already be True when Close raises
    ''' FormClosing.
    ''' </summary>
    Private Sub MakeLabels_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MakeLabels.Click
        ' SelectedItem is Nothing when no font is selected, and ToString would then throw
        ' NullReferenceException; the selection made in LoadFontInfo normally keeps one selected.
        FontName = FontNamesLstBx.SelectedItem.ToString
        ' Uses SelectedItem, so only a size picked from the list counts, and a number typed into
        ' the box is ignored. Val parses the leading number from the item text, for example "14"
        ' gives 14.0, and Int truncates it to 14. Option Strict Off lets that value be assigned to
        ' the Integer field without an explicit conversion.
        FontSize = Int(Val(FontSizeCbBx.SelectedItem.ToString))
        FontColor = FontColorLbl.ForeColor
        ' Text is used here rather than SelectedItem, so the field name may be typed in as well as
        ' chosen.
        FieldName = FldNameCbBx.Text
        OKClick = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Any close that did not pass through MakeLabels_Click sets LabelCancel, including the
    ''' title-bar close button, Alt+F4 or a Close call from other code. This handler only ever sets
    ''' the flag to True; clearing it is left to Labels_Load.
    ''' </summary>
    Private Sub Labels_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If OKClick = False Then LabelCancel = True
    End Sub

    ''' <summary>
    ''' Clears LabelCancel each time the form loads, so a cancel from an earlier showing does not
    ''' carry over into this one.
    ''' </summary>
    Private Sub Labels_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LabelCancel = False
    End Sub

    ''' <summary>
    ''' Updates FontName as soon as the selection changes and redraws the preview label in the
    ''' chosen face at a fixed 10 points. A face name that is not installed does not raise an error;
    ''' GDI+ substitutes a default family.
    ''' </summary>
    Private Sub FontNamesLstBx_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FontNamesLstBx.SelectedIndexChanged
        FontName = FontNamesLstBx.SelectedItem.ToString
        FontColorLbl.Font = New System.Drawing.Font(FontName, 10.0!, System.Drawing.FontStyle.Regular)
    End Sub
End Class
