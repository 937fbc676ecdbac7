''' <summary>
''' Collects the settings for a GWLF-E preprocessing run into shared globals and closes once they
''' pass its checks. SetYearLists sets defaults and fills the weather-year list, then shows the form
''' modally. BtnOK_Click checks the weather years, growing and manure months and file name, writes
''' them to globals, then picks the output folder and creates the clip-copy folders. Two weather
''' sources are handled: a zero-length WDMFile means two years are picked from the list; otherwise
''' WDMStart must be filled by the time-series selector opened from SelectWDMTys. Cancel paths set
''' the global CancelProcess rather than returning a value.
''' </summary>
Public Class frmPreProcessData
    ' CopyFilePath is the global of PublicVariables, which CopyShapeFiles and CopyGridFiles read.
    Public VersionNo, WxStaId As String
    Public DaysMonth As Integer
    ''' <summary>
    ''' A modal form closed with a Cancel result, including from the title-bar close box, raises
    ''' CancelProcess; other results leave it unchanged.
    ''' </summary>
    Private Sub frmPreProcessData_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Me.DialogResult = Windows.Forms.DialogResult.Cancel Then
            CancelProcess = True
        End If
    End Sub
    ''' <summary>
    ''' Clearing both on each load means the WDM branch of BtnOK_Click refuses to proceed until
    ''' SelectWDMTys has been used during this showing.
    ''' </summary>
    Private Sub frmPreProcessData_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        WDMStart = ""
        WDMEnd = ""
    End Sub
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        Dim GrowCnt, Cntr As Integer, Month() As Integer
        If RbtnNo.Checked = True Then
            SaveClipFiles = False
        Else : SaveClipFiles = True
        End If
        If AggYesRb.Checked = True Then
            AggregFlag = True
        Else : AggregFlag = False
        End If
        ' LSFlow gives 1; LSStream, or neither button checked, gives 0.
        If LSStream.Checked = True Then
            LSMethod = 0
        ElseIf LSFlow.Checked = True Then
            LSMethod = 1
        Else : LSMethod = 0
        End If
        RefDate = TxtbxRefDate.Text
        ' CDbl throws if the text box doesn't hold a number, so that is told first.
        If Not IsNumeric(TextBoxIrrigWater.Text) Then
            MsgBox("Please enter a numeric value for the fraction of irrigation water.", MsgBoxStyle.Exclamation, "Invalid Entry")
            Exit Sub
        End If
        IrrigWater = CDbl(TextBoxIrrigWater.Text)
        ' A WDMFile of Nothing fails this test and takes the WDM branch, so only a zero-length
        ' name uses the listed years. SelectedItems come back in list order, so with the ascending
        ' fill in SetYearLists Item(0) is the earlier year.
        If WDMFile IsNot Nothing AndAlso WDMFile.Length = 0 Then
            If LstBxWxYears.SelectedItems.Count = 2 Then
                WxBegYr = CInt(LstBxWxYears.SelectedItems.Item(0))
                WxEndYr = CInt(LstBxWxYears.SelectedItems.Item(1))
                WxYrs = WxEndYr - WxBegYr
                RunYrs = WxYrs + 1
                ' Two adjacent years, such as 2004 and 2005, give WxYrs = 1 and two run years; only
                ' a single year (WxYrs = 0) is too short.
                If WxYrs < 1 Then
                    MsgBox("There is only one year of data selected. This will generate unreliable results.", MsgBoxStyle.Exclamation, "One Weather Year")
                    Exit Sub
                End If
            Else : MsgBox("Select only two weather years for analysis.", MsgBoxStyle.Exclamation, "Select Two Years Only")
                Exit Sub
            End If
        Else
            If WDMStart = "" Then
                MsgBox("You must first select weather years for analysis.", MsgBoxStyle.Exclamation, "Select Weather Years")
                Exit Sub
            End If
        End If

        ' Cleared so that a month left from an earlier showing can't stand in for a missing one.
        BegGrowMo = 0 : EndGrowMo = 0
        If ChkBxJanGrow.Checked = True Then
            GrowCnt = GrowCnt + 1
            BegGrowMo = 1
        End If
        If ChkBxFebGrow.Checked = True Then
            GrowCnt = GrowCnt + 1
            BegGrowMo = 2
        End If
        If ChkBxMarGrow.Checked = True Then
            GrowCnt = GrowCnt + 1
            BegGrowMo = 3
        End If
        If ChkBxAprGrow.Checked = True Then
            GrowCnt = GrowCnt + 1
            BegGrowMo = 4
        End If
        If ChkBxMayGrow.Checked = True Then
            GrowCnt = GrowCnt + 1
            BegGrowMo = 5
        End If
        If ChkBxJunGrow.Checked = True Then
            GrowCnt = GrowCnt + 1
            BegGrowMo = 6
        End If
        If ChkBxJulGrow.Checked = True Then
            GrowCnt = GrowCnt + 1
            EndGrowMo = 7
        End If
        If ChkBxAugGrow.Checked = True Then
            GrowCnt = GrowCnt + 1
            EndGrowMo = 8
        End If
        If ChkBxSepGrow.Checked = True Then
            GrowCnt = GrowCnt + 1
            EndGrowMo = 9
        End If
        If ChkBxOctGrow.Checked = True Then
            GrowCnt = GrowCnt + 1
            EndGrowMo = 10
        End If
        If ChkBxNovGrow.Checked = True Then
            GrowCnt = GrowCnt + 1
            EndGrowMo = 11
        End If
        If ChkBxDecGrow.Checked = True Then
            GrowCnt = GrowCnt + 1
            EndGrowMo = 12
        End If

        ' Exactly two growing-season boxes must be checked, one in each half: January to June only
        ' sets the begin month and July to December only the end month. April and October give
        ' BegGrowMo = 4 and EndGrowMo = 10.
        If GrowCnt > 2 Or GrowCnt < 2 Or BegGrowMo = 0 Or EndGrowMo = 0 Then
            MsgBox("Select only two months for duration of growing season.", MsgBoxStyle.Exclamation, "Growing Season Length")
            Exit Sub
        End If
        ' ReDim Month(12) gives indexes 0 to 12, so even twelve checked boxes stay in range; Cntr
        ' counts the checked manure boxes in calendar order.
        ReDim Month(12)
        If ChkBxJanManure.Checked = True Then
            Month(Cntr) = 1
            Cntr = Cntr + 1
        End If
        If ChkBxFebManure.Checked = True Then
            Month(Cntr) = 2
            Cntr = Cntr + 1
        End If
        If ChkBxMarManure.Checked = True Then
            Month(Cntr) = 3
            Cntr = Cntr + 1
        End If
        If ChkBxAprManure.Checked = True Then
            Month(Cntr) = 4
            Cntr = Cntr + 1
        End If
        If ChkBxMayManure.Checked = True Then
            Month(Cntr) = 5
            Cntr = Cntr + 1
        End If
        If ChkBxJunManure.Checked = True Then
            Month(Cntr) = 6
            Cntr = Cntr + 1
        End If
        If ChkBxJulManure.Checked = True Then
            Month(Cntr) = 7
            Cntr = Cntr + 1
        End If
        If ChkBxAugManure.Checked = True Then
            Month(Cntr) = 8
            Cntr = Cntr + 1
        End If
        If ChkBxSepManure.Checked = True Then
            Month(Cntr) = 9
            Cntr = Cntr + 1
        End If
        If ChkBxOctManure.Checked = True Then
            Month(Cntr) = 10
            Cntr = Cntr + 1
        End If
        If ChkBxNovManure.Checked = True Then
            Month(Cntr) = 11
            Cntr = Cntr + 1
        End If
        If ChkBxDecManure.Checked = True Then
            Month(Cntr) = 12
            Cntr = Cntr + 1
        End If

        ' Exactly four manure months are needed, read as two periods in calendar order: checking
        ' Mar, May, Sep and Nov gives BegManureMo1 = 3, EndManureMo1 = 5, BegManureMo2 = 9 and
        ' EndManureMo2 = 11.
        If Cntr > 4 Or Cntr < 4 Then
            MsgBox("Select only two months for duration of Manureing season.", MsgBoxStyle.Exclamation, "Manureing Season Length")
            Exit Sub
        End If

        If IFN.Text = "" Then
            MsgBox("Enter a GWLF-E file name.", MsgBoxStyle.Exclamation, "GWLF-E File Name")
            Exit Sub
        End If

        BegManureMo1 = Month(0)
        EndManureMo1 = Month(1)
        BegManureMo2 = Month(2)
        EndManureMo2 = Month(3)
        ' Each check above exits before this point, so a failed check leaves the dialog open for
        ' correction; the steps below run after Close and can still set CancelProcess.
        Me.Close()

        ' When aggregating, the basin part of the output name becomes the aggregate id, giving
        ' SaveDirPath\IFN_BasinID.gms.
        If AggregFlag = True Then BasinID = BasinAggId.ToString
        SaveDirPath = ""

        ' With ACD_CB checked, RunDirPath plus the file name is created if missing and used
        ' without asking.
        If ACD_CB.Checked = True Then
            If Not System.IO.Directory.Exists(RunDirPath & IFN.Text) Then
                System.IO.Directory.CreateDirectory(RunDirPath & IFN.Text)
            End If
            SaveDirPath = RunDirPath & IFN.Text
        Else
            FolderBrowserDialog1.Description = "Select the directory that you want to save the GWLF-E file to."
            FolderBrowserDialog1.ShowNewFolderButton = True
            If System.IO.Directory.Exists(RunDirPath & IFN.Text) Then
                FolderBrowserDialog1.SelectedPath = RunDirPath & IFN.Text
            Else : FolderBrowserDialog1.SelectedPath = RunDirPath
            End If
            If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The file goes into the chosen folder, and RunDirPath keeps its trailing separator.
                RunDirPath = FolderBrowserDialog1.SelectedPath & "\"
                SaveDirPath = FolderBrowserDialog1.SelectedPath
            Else : CancelProcess = True
            End If
        End If
        ' Answering No cancels the run; Yes falls through and InputFileName is set.
        If System.IO.File.Exists(SaveDirPath & "\" & IFN.Text & "_" & BasinID & ".gms") Then
            Dim MsgSu As Integer
            MsgSu = MsgBox(SaveDirPath & "\" & IFN.Text & "_" & BasinID & ".gms " & _
                    "already exists.  Do you want to overwrite it", _
                             MsgBoxStyle.YesNo, "Overwrite Existing File")
            If MsgSu = vbNo Then
                CancelProcess = True
                Exit Sub
            End If
        End If
        InputFileName = IFN.Text

        ' RunDirPath may have just been replaced by the chosen folder, so ClipCopy and its Grids
        ' subfolder are created under the save location; CopyFilePath keeps the trailing
        ' backslash.
        If SaveClipFiles = True Then
            If Not System.IO.Directory.Exists(RunDirPath & "ClipCopy") Then
                MkDir(RunDirPath & "ClipCopy")
            End If
            CopyFilePath = RunDirPath & "ClipCopy\"
            If System.IO.Directory.Exists(RunDirPath & "ClipCopy\Grids") = False Then
                MkDir(RunDirPath & "ClipCopy\Grids")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Setting DialogResult on a modal form closes it, and FormClosing then sets CancelProcess as
    ''' well.
    ''' </summary>
    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        CancelProcess = True
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
    Private Sub TrackBarIrrigWater_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBarIrrigWater.Scroll
        ' The track bar counts hundredths: a value of 40 gives "0.4", which BtnOK_Click reads back
        ' with CDbl.
        TextBoxIrrigWater.Text = CStr(TrackBarIrrigWater.Value / 100)
    End Sub
    ''' <summary>
    ''' Sets defaults, fills the year list, then blocks in ShowDialog until the form closes, so the
    ''' chosen settings are in the globals when this returns. More than one basin preselects
    ''' aggregation, and a DEM cell size under 50 preselects the flow method, otherwise stream.
    ''' RefDate is a two-digit month followed by the four-digit year, so July gives "07" and then
    ''' the year.
    ''' </summary>
    Public Sub SetYearLists()
        RbtnNo.Checked = True
        Dim Day, Yr, Mo As String
        Dim Index As Long
        If NumSelections > 1 Then AggYesRb.Checked = True Else AggNoRb.Checked = True
        If DEMCellSize < 50 Then LSFlow.Checked = True Else LSStream.Checked = True
        TextBoxIrrigWater.Text = CStr(0.4)
        TrackBarIrrigWater.Value = 40

        Mo = Format((Date.Now.Month), "0#")
        Day = (Date.Now.Day).ToString
        Yr = (Date.Now.Year).ToString

        RefDate = Mo & Yr
        TxtbxRefDate.Text = RefDate

        If WDMFile IsNot Nothing AndAlso WDMFile.Length = 0 Then
            WcsvGB.Enabled = True
            WwdmGB.Enabled = False
            ' A WxBegYr of 0 or less leaves the list empty, so BtnOK_Click then fails its two-year
            ' check.
            If WxBegYr > 0 Then
                For Index = WxBegYr To WxEndYr
                    LstBxWxYears.Items.Add(Index)
                Next
            End If
            LstBxWxYears.Refresh()
        Else
            WcsvGB.Enabled = False
            WwdmGB.Enabled = True
        End If
        Me.ShowDialog()
    End Sub
    ''' <summary>
    ''' And binds tighter than Or, so the test reads as (divisible by 4 and not by 100) or divisible
    ''' by 400: 1900 gives 28 and 2000 gives 29, stored in the public DaysMonth.
    ''' </summary>
    Private Sub LeapYear(ByVal TheYear As Long)
        DaysMonth = 28
        If ((TheYear Mod 4 = 0) And Not (TheYear Mod 100 = 0) Or (TheYear Mod 400 = 0)) Then
            DaysMonth = 29
        Else : DaysMonth = 28
        End If
    End Sub
    ''' <summary>
    ''' Runs on both checking and unchecking. With one basin it forces No and clears AggregFlag;
    ''' with more it sets AggregFlag, and a NumSelections of 0 leaves the flag as it was.
    ''' </summary>
    Private Sub AggYesRb_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AggYesRb.CheckedChanged
        If NumSelections = 1 Then
            MsgBox("Only one basin is selected. Aggregates are only performed on two or more basins.", MsgBoxStyle.Exclamation, "One Basin Selected")
            AggNoRb.Checked = True
            AggregFlag = False
        End If
        If NumSelections > 1 Then
            AggregFlag = True
        End If
    End Sub

    Private Sub AggNoRb_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AggNoRb.CheckedChanged
        AggregFlag = False
    End Sub

    ''' <summary>
    ''' Picking more than two years clears the whole selection rather than dropping only the last
    ''' pick.
    ''' </summary>
    Private Sub LstBxWxYears_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If LstBxWxYears.SelectedItems.Count > 2 Then
            MsgBox("Select only two weather years for analysis.", MsgBoxStyle.Exclamation, "Select Two Years Only")
            LstBxWxYears.ClearSelected()
        Else
        End If

    End Sub
    ''' <summary>
    ''' WxDataList is emptied before the selector opens; after it closes, whatever it left in
    ''' WDMStart and WDMEnd is shown in the text boxes, and a nonblank WDMStart is what BtnOK_Click
    ''' requires on the WDM path.
    ''' </summary>
    Private Sub SelectWDMTys_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectWDMTys.Click
        WxDataList.Clear()
        Dim MyForm As New frmTimeSeriesSelector
        MyForm.ShowDialog()
        WDMStartTB.Text = WDMStart
        WDMEndTB.Text = WDMEnd
    End Sub

End Class
