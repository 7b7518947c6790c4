''' <summary>
''' Drives the print-range dialog through Session.Run, which starts the program, runs each test's
''' steps once the dialog is shown and then presses F1 if the dialog is still open. Values are
''' captured inside the step into local variables and checked only after Run returns. The tests
''' cover the check-box group's visibility for each print kind, refusal of bad input with message
''' 17, the F3 reset, and the default date range that follows from the closing day.
''' </summary>
Public Class DialogTests

    <Fact>
    Public Sub PrintKindHidesAndShowsTargetGroup()
        Dim blnHidden As Boolean, blnShown As Boolean
        Run(Sub()
                ' Option 4 of the first radio group is expected to hide the check-box group, and
                ' option 1 to show it again.
                gFrmプリント範囲.rbn1_4.Checked = True
                blnHidden = Not gFrmプリント範囲.gbox_chk_1.Visible
                gFrmプリント範囲.rbn1_1.Checked = True
                blnShown = gFrmプリント範囲.gbox_chk_1.Visible
            End Sub)
        Assert.True(blnHidden)
        Assert.True(blnShown)
    End Sub

    <Fact>
    Public Sub BadInputIsRefusedWithMessage17AndF3RestoresTheInputs()
        Dim strItemMsg As String = "", strMsg As String = "", strNoTarget As String = ""
        Dim strFrom As String = "", strDate As String = "", blnChk As Boolean, str17 As String = ""
        Run(Sub()
                str17 = Msg(17)
                With gFrmプリント範囲
                    ' Focus moves from box to box as a user would. Entering 500 above 100 gives a
                    ' store range that runs backwards.
                    .txt店舗From.Focus()
                    .txt店舗From.Text = "500"
                    .txt店舗To.Focus()
                    .txt店舗To.Text = "100"
                    .txt大分類From.Focus()
                    strItemMsg = .CntFP.lblMsg.Text
                    Key(5)
                    strMsg = .CntFP.mcntFPstrMsg
                    ' February has no 30th. F3 is expected to reset every input anyway: store From
                    ' to 0 and the From date to the first of the current month.
                    .txt日付From.Text = "2026/02/30"
                    Key(3)
                    strFrom = .txt店舗From.Text
                    strDate = .txt日付From.Text
                    ' With both boxes cleared nothing is selected, which F5 should also refuse
                    ' with message 17. The next F3 ticks both boxes again.
                    .chk1_1.Checked = False
                    .chk1_2.Checked = False
                    Key(5)
                    strNoTarget = .CntFP.mcntFPstrMsg
                    Key(3)
                    blnChk = .chk1_1.Checked AndAlso .chk1_2.Checked
                End With
            End Sub)
        Assert.StartsWith("店舗を設定してください", strItemMsg)
        Assert.Equal(str17, strMsg)
        Assert.Equal("0", strFrom)
        Assert.Equal(Format(New Date(Today.Year, Today.Month, 1), "yyyy/MM/dd"), strDate)
        Assert.Equal(str17, strNoTarget)
        Assert.True(blnChk)
    End Sub

    ''' <summary>
    ''' The start date is given as yyyymmdd. With closing day 20, 16 December lies in 21 Nov to 20
    ''' Dec. 25 December is past the 20th, so it moves to 21 Dec to 20 Jan of the next year. Closing
    ''' day 31 gives the calendar month.
    ''' </summary>
    <Theory>
    <InlineData(31, 20261216, "2026/12/01", "2026/12/31")>
    <InlineData(20, 20261216, "2026/11/21", "2026/12/20")>
    <InlineData(20, 20261225, "2026/12/21", "2027/01/20")>
    Public Sub DefaultDatesAreTheAccountingMonth(ByVal intSime As Integer, ByVal intToday As Integer, ByVal strFrom As String, ByVal strTo As String)
        Dim strGot As String = ""
        Run(Sub()
                gobj日付管理.mint締日 = intSime
                gintSTART_Date = intToday
                Key(3)
                strGot = gFrmプリント範囲.txt日付From.Text & "-" & gFrmプリント範囲.txt日付To.Text
            End Sub)
        Assert.Equal(strFrom & "-" & strTo, strGot)
    End Sub

End Class
