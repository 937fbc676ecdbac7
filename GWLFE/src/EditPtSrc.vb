''' <summary>
''' A modal dialog for editing one point source's monthly nitrogen and phosphorus concentrations and
''' discharge, twelve months each. OpenDbfFile fills the 36 text boxes from the shared
''' PublicVariables arrays PtSrcNitro, PtSrcPhos and PtSrcFlow, using indices 1 to 12, and then
''' blocks in ShowDialog. On save, every box is parsed first. Monthly discharge in million gallons
''' per day is turned into litres per month, and loads are derived from it and written back to those
''' arrays. The outcome reaches callers only through the shared flags PtSrcEdited, ClearDataFlag and
''' CSOFlag. The Set buttons copy January to the other months, and Clear zeroes both the boxes and
''' the shared arrays.
''' </summary>
Public Class EditPtSrc

    ''' <summary>
    ''' Parses, converts and stores the dialog's values, then closes it with OK. Shared state is
    ''' written only after all 36 boxes parse, so one bad box leaves the arrays untouched. CSOFlag
    ''' is the exception, because it is reset before parsing.
    ''' </summary>
    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        Dim PtSrcJanFlow, PtSrcFebFlow, PtSrcMarFlow, PtSrcAprFlow, PtSrcMayFlow, _
            PtSrcJunFlow, PtSrcJulFlow, PtSrcAugFlow, PtSrcSepFlow, PtSrcOctFlow, _
            PtSrcNovFlow, PtSrcDecFlow As Double
        Dim PtSrcTempJanFlow, PtSrcTempFebFlow, PtSrcTempMarFlow, PtSrcTempAprFlow, _
            PtSrcTempMayFlow, PtSrcTempJunFlow, PtSrcTempJulFlow, PtSrcTempAugFlow, _
            PtSrcTempSepFlow, PtSrcTempOctFlow, PtSrcTempNovFlow, PtSrcTempDecFlow As Double
        Dim PtSrcJanNitro, PtSrcFebNitro, PtSrcMarNitro, PtSrcAprNitro, PtSrcMayNitro, _
            PtSrcJunNitro, PtSrcJulNitro, PtSrcAugNitro, PtSrcSepNitro, PtSrcOctNitro, _
            PtSrcNovNitro, PtSrcDecNitro As Double
        Dim PtSrcJanPhos, PtSrcFebPhos, PtSrcMarPhos, PtSrcAprPhos, PtSrcMayPhos, _
            PtSrcJunPhos, PtSrcJulPhos, PtSrcAugPhos, PtSrcSepPhos, PtSrcOctPhos, _
            PtSrcNovPhos, PtSrcDecPhos As Double
        Dim i As Integer
        Dim PtSrcNitroSum, PtSrcPhosSum, PtSrcFlowSum As Double

        ' This runs before the Try block, so CSOFlag is "N" even when parsing then fails and the
        ' handler exits.
        PublicVariables.CSOFlag = "N" 'sets CSO flag to "N" by default

        'concentrations (mg/l)
        Try
        ' Concentration boxes are read in mg/L. All 36 conversions share one Try block, so the
        ' first failing box aborts the rest.
        PtSrcJanNitro = CDbl(TextJanN.Text)
        ' CDbl uses the current culture and throws on empty or non-numeric text. The handler then
        ' says so and stops before DialogResult is set, so the dialog stays open.
        PtSrcFebNitro = CDbl(TextFebN.Text)
        PtSrcMarNitro = CDbl(TextMarN.Text)
        PtSrcAprNitro = CDbl(TextAprN.Text)
        PtSrcMayNitro = CDbl(TextMayN.Text)
        PtSrcJunNitro = CDbl(TextJunN.Text)
        PtSrcJulNitro = CDbl(TextJulN.Text)
        PtSrcAugNitro = CDbl(TextAugN.Text)
        PtSrcSepNitro = CDbl(TextSepN.Text)
        PtSrcOctNitro = CDbl(TextOctN.Text)
        PtSrcNovNitro = CDbl(TextNovN.Text)
        PtSrcDecNitro = CDbl(TextDecN.Text)
        PtSrcJanPhos = CDbl(TextJanP.Text)
        PtSrcFebPhos = CDbl(TextFebP.Text)
        PtSrcMarPhos = CDbl(TextMarP.Text)
        PtSrcAprPhos = CDbl(TextAprP.Text)
        PtSrcMayPhos = CDbl(TextMayP.Text)
        PtSrcJunPhos = CDbl(TextJunP.Text)
        PtSrcJulPhos = CDbl(TextJulP.Text)
        PtSrcAugPhos = CDbl(TextAugP.Text)
        PtSrcSepPhos = CDbl(TextSepP.Text)
        PtSrcOctPhos = CDbl(TextOctP.Text)
        PtSrcNovPhos = CDbl(TextNovP.Text)
        PtSrcDecPhos = CDbl(TextDecP.Text)

        'mgd
        PtSrcTempJanFlow = CDbl(TextJanDischarge.Text)
        PtSrcTempFebFlow = CDbl(TextFebDischarge.Text)
        PtSrcTempMarFlow = CDbl(TextMarDischarge.Text)
        PtSrcTempAprFlow = CDbl(TextAprDischarge.Text)
        PtSrcTempMayFlow = CDbl(TextMayDischarge.Text)
        PtSrcTempJunFlow = CDbl(TextJunDischarge.Text)
        PtSrcTempJulFlow = CDbl(TextJulDischarge.Text)
        PtSrcTempAugFlow = CDbl(TextAugDischarge.Text)
        PtSrcTempSepFlow = CDbl(TextSepDischarge.Text)
        PtSrcTempOctFlow = CDbl(TextOctDischarge.Text)
        PtSrcTempNovFlow = CDbl(TextNovDischarge.Text)
        PtSrcTempDecFlow = CDbl(TextDecDischarge.Text)
        Catch ex As InvalidCastException
            MsgBox("Please enter a numeric value in every concentration and discharge box.", _
                        MsgBoxStyle.Exclamation, _
                        "Invalid Entry")
            Exit Sub
        End Try

        'convert discharge to L/month
        PtSrcJanFlow = PtSrcTempJanFlow * (3785411.784) * 31
        ' February always uses 28 days, whatever the year.
        PtSrcFebFlow = PtSrcTempFebFlow * (3785411.784) * 28
        PtSrcMarFlow = PtSrcTempMarFlow * (3785411.784) * 31
        PtSrcAprFlow = PtSrcTempAprFlow * (3785411.784) * 30
        PtSrcMayFlow = PtSrcTempMayFlow * (3785411.784) * 31
        PtSrcJunFlow = PtSrcTempJunFlow * (3785411.784) * 30
        PtSrcJulFlow = PtSrcTempJulFlow * (3785411.784) * 31
        PtSrcAugFlow = PtSrcTempAugFlow * (3785411.784) * 31
        PtSrcSepFlow = PtSrcTempSepFlow * (3785411.784) * 30
        PtSrcOctFlow = PtSrcTempOctFlow * (3785411.784) * 31
        PtSrcNovFlow = PtSrcTempNovFlow * (3785411.784) * 30
        PtSrcDecFlow = PtSrcTempDecFlow * (3785411.784) * 31

        'load calculations
        PtSrcJanNitro = PtSrcJanNitro * PtSrcJanFlow / 1000000
        PtSrcFebNitro = PtSrcFebNitro * PtSrcFebFlow / 1000000
        PtSrcMarNitro = PtSrcMarNitro * PtSrcMarFlow / 1000000
        PtSrcAprNitro = PtSrcAprNitro * PtSrcAprFlow / 1000000
        PtSrcMayNitro = PtSrcMayNitro * PtSrcMayFlow / 1000000
        PtSrcJunNitro = PtSrcJunNitro * PtSrcJunFlow / 1000000
        PtSrcJulNitro = PtSrcJulNitro * PtSrcJulFlow / 1000000
        PtSrcAugNitro = PtSrcAugNitro * PtSrcAugFlow / 1000000
        PtSrcSepNitro = PtSrcSepNitro * PtSrcSepFlow / 1000000
        PtSrcOctNitro = PtSrcOctNitro * PtSrcOctFlow / 1000000
        PtSrcNovNitro = PtSrcNovNitro * PtSrcNovFlow / 1000000
        PtSrcDecNitro = PtSrcDecNitro * PtSrcDecFlow / 1000000

        ' Phosphorus uses the same conversion as nitrogen: mg/L × L/month ÷ 1,000,000 gives kg per
        ' month.
        PtSrcJanPhos = PtSrcJanPhos * PtSrcJanFlow / 1000000
        PtSrcFebPhos = PtSrcFebPhos * PtSrcFebFlow / 1000000
        PtSrcMarPhos = PtSrcMarPhos * PtSrcMarFlow / 1000000
        PtSrcAprPhos = PtSrcAprPhos * PtSrcAprFlow / 1000000
        PtSrcMayPhos = PtSrcMayPhos * PtSrcMayFlow / 1000000
        PtSrcJunPhos = PtSrcJunPhos * PtSrcJunFlow / 1000000
        PtSrcJulPhos = PtSrcJulPhos * PtSrcJulFlow / 1000000
        PtSrcAugPhos = PtSrcAugPhos * PtSrcAugFlow / 1000000
        PtSrcSepPhos = PtSrcSepPhos * PtSrcSepFlow / 1000000
        PtSrcOctPhos = PtSrcOctPhos * PtSrcOctFlow / 1000000
        PtSrcNovPhos = PtSrcNovPhos * PtSrcNovFlow / 1000000
        PtSrcDecPhos = PtSrcDecPhos * PtSrcDecFlow / 1000000

        'nitrogen loads
        PublicVariables.PtSrcNitro(1) = PtSrcJanNitro 'jan
        PublicVariables.PtSrcNitro(2) = PtSrcFebNitro 'feb
        PublicVariables.PtSrcNitro(3) = PtSrcMarNitro 'mar
        PublicVariables.PtSrcNitro(4) = PtSrcAprNitro 'apr
        PublicVariables.PtSrcNitro(5) = PtSrcMayNitro 'may
        PublicVariables.PtSrcNitro(6) = PtSrcJunNitro 'jun
        PublicVariables.PtSrcNitro(7) = PtSrcJulNitro 'jul
        PublicVariables.PtSrcNitro(8) = PtSrcAugNitro 'aug
        PublicVariables.PtSrcNitro(9) = PtSrcSepNitro 'sep
        PublicVariables.PtSrcNitro(10) = PtSrcOctNitro 'oct
        PublicVariables.PtSrcNitro(11) = PtSrcNovNitro 'nov
        PublicVariables.PtSrcNitro(12) = PtSrcDecNitro 'dec

        'phosphorus loads
        PublicVariables.PtSrcPhos(1) = PtSrcJanPhos 'jan
        PublicVariables.PtSrcPhos(2) = PtSrcFebPhos 'feb
        PublicVariables.PtSrcPhos(3) = PtSrcMarPhos 'mar
        PublicVariables.PtSrcPhos(4) = PtSrcAprPhos 'apr
        PublicVariables.PtSrcPhos(5) = PtSrcMayPhos 'may
        PublicVariables.PtSrcPhos(6) = PtSrcJunPhos 'jun
        PublicVariables.PtSrcPhos(7) = PtSrcJulPhos 'jul
        PublicVariables.PtSrcPhos(8) = PtSrcAugPhos 'aug
        PublicVariables.PtSrcPhos(9) = PtSrcSepPhos 'sep
        PublicVariables.PtSrcPhos(10) = PtSrcOctPhos 'oct
        PublicVariables.PtSrcPhos(11) = PtSrcNovPhos 'nov
        PublicVariables.PtSrcPhos(12) = PtSrcDecPhos 'dec

        'flow (MGD)
        PublicVariables.PtSrcFlow(1) = PtSrcTempJanFlow 'jan
        PublicVariables.PtSrcFlow(2) = PtSrcTempFebFlow 'feb
        PublicVariables.PtSrcFlow(3) = PtSrcTempMarFlow 'mar
        PublicVariables.PtSrcFlow(4) = PtSrcTempAprFlow 'apr
        PublicVariables.PtSrcFlow(5) = PtSrcTempMayFlow 'may
        PublicVariables.PtSrcFlow(6) = PtSrcTempJunFlow 'jun
        PublicVariables.PtSrcFlow(7) = PtSrcTempJulFlow 'jul
        PublicVariables.PtSrcFlow(8) = PtSrcTempAugFlow 'aug
        PublicVariables.PtSrcFlow(9) = PtSrcTempSepFlow 'sep
        PublicVariables.PtSrcFlow(10) = PtSrcTempOctFlow 'oct
        PublicVariables.PtSrcFlow(11) = PtSrcTempNovFlow 'nov
        PublicVariables.PtSrcFlow(12) = PtSrcTempDecFlow 'dec

        'loop to check if our new values = 0
        For i = 1 To 12
            PtSrcNitroSum = PtSrcNitroSum + PublicVariables.PtSrcNitro(i)
            PtSrcPhosSum = PtSrcPhosSum + PublicVariables.PtSrcPhos(i)
            PtSrcFlowSum = PtSrcFlowSum + PublicVariables.PtSrcFlow(i)
        Next

        ' This is set on every successful save, including one where everything is zero. Callers
        ' tell "cleared" from "edited" by also reading ClearDataFlag.
        PublicVariables.PtSrcEdited = True

        'see if the user has cleared the data
        If PtSrcNitroSum = 0 And PtSrcPhosSum = 0 And PtSrcFlowSum = 0 Then
            PublicVariables.ClearDataFlag = True
        Else
            PublicVariables.ClearDataFlag = False
        End If

        ' Setting DialogResult on a form shown with ShowDialog closes it, so control returns to
        ' the ShowDialog call in OpenDbfFile.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

    End Sub

    ''' <summary>
    ''' This only resets the shared flag. Any zeros that BtnClear already wrote to the shared arrays
    ''' during this session stay in place.
    ''' </summary>
    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        PublicVariables.PtSrcEdited = False
    End Sub

    ''' <summary>
    ''' Sets the caption from PtId, fills the boxes from the PublicVariables arrays rather than from
    ''' the array parameters, and then shows the form modally. The caller must fill indices 1 to 12
    ''' of those arrays before calling.
    ''' </summary>
    Public Sub OpenDbfFile(ByVal PtSrcN() As Double, ByVal PtSrcP() As Double, ByVal PtSrcDisch() As Double, ByVal PtId As Integer, ByVal CSOFlag As String)
        Me.Text = "Editing Point Source Id " & PtId.ToString

        'N vals
        TextJanN.Text = PublicVariables.PtSrcNitro(1)
        TextFebN.Text = PublicVariables.PtSrcNitro(2)
        TextMarN.Text = PublicVariables.PtSrcNitro(3)
        TextAprN.Text = PublicVariables.PtSrcNitro(4)
        TextMayN.Text = PublicVariables.PtSrcNitro(5)
        TextJunN.Text = PublicVariables.PtSrcNitro(6)
        TextJulN.Text = PublicVariables.PtSrcNitro(7)
        TextAugN.Text = PublicVariables.PtSrcNitro(8)
        TextSepN.Text = PublicVariables.PtSrcNitro(9)
        TextOctN.Text = PublicVariables.PtSrcNitro(10)
        TextNovN.Text = PublicVariables.PtSrcNitro(11)
        TextDecN.Text = PublicVariables.PtSrcNitro(12)

        'P vals
        TextJanP.Text = PublicVariables.PtSrcPhos(1)
        TextFebP.Text = PublicVariables.PtSrcPhos(2)
        TextMarP.Text = PublicVariables.PtSrcPhos(3)
        TextAprP.Text = PublicVariables.PtSrcPhos(4)
        TextMayP.Text = PublicVariables.PtSrcPhos(5)
        TextJunP.Text = PublicVariables.PtSrcPhos(6)
        TextJulP.Text = PublicVariables.PtSrcPhos(7)
        TextAugP.Text = PublicVariables.PtSrcPhos(8)
        TextSepP.Text = PublicVariables.PtSrcPhos(9)
        TextOctP.Text = PublicVariables.PtSrcPhos(10)
        TextNovP.Text = PublicVariables.PtSrcPhos(11)
        TextDecP.Text = PublicVariables.PtSrcPhos(12)

        'Discharge vals
        TextJanDischarge.Text = PublicVariables.PtSrcFlow(1)
        TextFebDischarge.Text = PublicVariables.PtSrcFlow(2)
        TextMarDischarge.Text = PublicVariables.PtSrcFlow(3)
        TextAprDischarge.Text = PublicVariables.PtSrcFlow(4)
        TextMayDischarge.Text = PublicVariables.PtSrcFlow(5)
        TextJunDischarge.Text = PublicVariables.PtSrcFlow(6)
        TextJulDischarge.Text = PublicVariables.PtSrcFlow(7)
        TextAugDischarge.Text = PublicVariables.PtSrcFlow(8)
        TextSepDischarge.Text = PublicVariables.PtSrcFlow(9)
        TextOctDischarge.Text = PublicVariables.PtSrcFlow(10)
        TextNovDischarge.Text = PublicVariables.PtSrcFlow(11)
        TextDecDischarge.Text = PublicVariables.PtSrcFlow(12)

        ' This blocks until the form closes. The DialogResult it returns is dropped, so callers
        ' check PtSrcEdited and ClearDataFlag instead.
        Me.ShowDialog()

    End Sub

    ''' <summary>
    ''' The checkbox never stays checked. Checking it shows a notice, and then the handler clears it
    ''' again.
    ''' </summary>
    Private Sub CkBxCSO_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CkBxCSO.CheckedChanged
        If CkBxCSO.Checked Then
            MsgBox("This option is only for urban (RUNQUAL) analysis.", _
                        MsgBoxStyle.Information, _
                        "Urban (RUNQUAL) Analysis")
        End If
        ' Clearing Checked inside its own CheckedChanged handler raises the event again. On that
        ' second pass Checked is False, so no message appears and the assignment changes nothing,
        ' which ends the recursion.
        CkBxCSO.Checked = False
    End Sub

    ''' <summary>
    ''' Zeroes every box and also the shared arrays at once, without waiting for Save. A later Save
    ''' then finds all three totals at zero and sets ClearDataFlag.
    ''' </summary>
    Private Sub BtnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClear.Click
        'N vals
        TextJanN.Text = 0
        TextFebN.Text = 0
        TextMarN.Text = 0
        TextAprN.Text = 0
        TextMayN.Text = 0
        TextJunN.Text = 0
        TextJulN.Text = 0
        TextAugN.Text = 0
        TextSepN.Text = 0
        TextOctN.Text = 0
        TextNovN.Text = 0
        TextDecN.Text = 0

        'P vals
        TextJanP.Text = 0
        TextFebP.Text = 0
        TextMarP.Text = 0
        TextAprP.Text = 0
        TextMayP.Text = 0
        TextJunP.Text = 0
        TextJulP.Text = 0
        TextAugP.Text = 0
        TextSepP.Text = 0
        TextOctP.Text = 0
        TextNovP.Text = 0
        TextDecP.Text = 0

        'Discharge vals
        TextJanDischarge.Text = 0
        TextFebDischarge.Text = 0
        TextMarDischarge.Text = 0
        TextAprDischarge.Text = 0
        TextMayDischarge.Text = 0
        TextJunDischarge.Text = 0
        TextJulDischarge.Text = 0
        TextAugDischarge.Text = 0
        TextSepDischarge.Text = 0
        TextOctDischarge.Text = 0
        TextNovDischarge.Text = 0
        TextDecDischarge.Text = 0

        'N
        PublicVariables.PtSrcNitro(1) = 0
        PublicVariables.PtSrcNitro(2) = 0
        PublicVariables.PtSrcNitro(3) = 0
        PublicVariables.PtSrcNitro(4) = 0
        PublicVariables.PtSrcNitro(5) = 0
        PublicVariables.PtSrcNitro(6) = 0
        PublicVariables.PtSrcNitro(7) = 0
        PublicVariables.PtSrcNitro(8) = 0
        PublicVariables.PtSrcNitro(9) = 0
        PublicVariables.PtSrcNitro(10) = 0
        PublicVariables.PtSrcNitro(11) = 0
        PublicVariables.PtSrcNitro(12) = 0

        'P
        PublicVariables.PtSrcPhos(1) = 0
        PublicVariables.PtSrcPhos(2) = 0
        PublicVariables.PtSrcPhos(3) = 0
        PublicVariables.PtSrcPhos(4) = 0
        PublicVariables.PtSrcPhos(5) = 0
        PublicVariables.PtSrcPhos(6) = 0
        PublicVariables.PtSrcPhos(7) = 0
        PublicVariables.PtSrcPhos(8) = 0
        PublicVariables.PtSrcPhos(9) = 0
        PublicVariables.PtSrcPhos(10) = 0
        PublicVariables.PtSrcPhos(11) = 0
        PublicVariables.PtSrcPhos(12) = 0

        'Discharge
        PublicVariables.PtSrcFlow(1) = 0
        PublicVariables.PtSrcFlow(2) = 0
        PublicVariables.PtSrcFlow(3) = 0
        PublicVariables.PtSrcFlow(4) = 0
        PublicVariables.PtSrcFlow(5) = 0
        PublicVariables.PtSrcFlow(6) = 0
        PublicVariables.PtSrcFlow(7) = 0
        PublicVariables.PtSrcFlow(8) = 0
        PublicVariables.PtSrcFlow(9) = 0
        PublicVariables.PtSrcFlow(10) = 0
        PublicVariables.PtSrcFlow(11) = 0
        PublicVariables.PtSrcFlow(12) = 0

    End Sub

    ''' <summary>
    ''' Copies the January nitrogen text unchanged into the other eleven months. Nothing is parsed
    ''' here, so a bad January entry is copied and only rejected on Save.
    ''' </summary>
    Private Sub SetN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetN.Click

        'N Vals
        TextFebN.Text = TextJanN.Text
        TextMarN.Text = TextJanN.Text
        TextAprN.Text = TextJanN.Text
        TextMayN.Text = TextJanN.Text
        TextJunN.Text = TextJanN.Text
        TextJulN.Text = TextJanN.Text
        TextAugN.Text = TextJanN.Text
        TextSepN.Text = TextJanN.Text
        TextOctN.Text = TextJanN.Text
        TextNovN.Text = TextJanN.Text
        TextDecN.Text = TextJanN.Text

    End Sub

    ''' <summary>
    ''' Copies the January phosphorus text to February through December as text, with no validation.
    ''' </summary>
    Private Sub SetP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetP.Click

        'P Values
        TextFebP.Text = TextJanP.Text
        TextMarP.Text = TextJanP.Text
        TextAprP.Text = TextJanP.Text
        TextMayP.Text = TextJanP.Text
        TextJunP.Text = TextJanP.Text
        TextJulP.Text = TextJanP.Text
        TextAugP.Text = TextJanP.Text
        TextSepP.Text = TextJanP.Text
        TextOctP.Text = TextJanP.Text
        TextNovP.Text = TextJanP.Text
        TextDecP.Text = TextJanP.Text

    End Sub

    ''' <summary>
    ''' Copies the January discharge text to the other months. Each month still gets its own day
    ''' count when the loads are computed on Save.
    ''' </summary>
    Private Sub SetFlow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetFlow.Click

        'Discharge vals
        TextFebDischarge.Text = TextJanDischarge.Text
        TextMarDischarge.Text = TextJanDischarge.Text
        TextAprDischarge.Text = TextJanDischarge.Text
        TextMayDischarge.Text = TextJanDischarge.Text
        TextJunDischarge.Text = TextJanDischarge.Text
        TextJulDischarge.Text = TextJanDischarge.Text
        TextAugDischarge.Text = TextJanDischarge.Text
        TextSepDischarge.Text = TextJanDischarge.Text
        TextOctDischarge.Text = TextJanDischarge.Text
        TextNovDischarge.Text = TextJanDischarge.Text
        TextDecDischarge.Text = TextJanDischarge.Text

    End Sub

End Class
